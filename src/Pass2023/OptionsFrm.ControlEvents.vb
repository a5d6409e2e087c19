' Handles the options form's control events and sets up its controls. Each Init method, when run
' while FontNameFlag is False, attaches the shared handler for its kind of control, loads the
' stored value into the control and copies it into a form field through a ByRef target. The
' handlers act only while FontNameFlag is True, so events raised by those initial assignments
' change nothing. Each handler finds its control by comparing the sender's Name with each known
' control's Name, then copies the new value into the matching field. OK and Cancel record the
' outcome in IsFormReady and then close the form.
Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
	Inherits System.Windows.Forms.Form

	Private Sub OnOptionCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'*****************************************************************************************************
		'Updates the option flag that belongs to the changed checkbox
		'*****************************************************************************************************
		If FontNameFlag Then
			' A name that matches no branch is ignored. Each branch passes the checkbox and its
			' own setting field to ArrowRenderer.ReadCheckFlag and then stores the checkbox back
			' through its setter. The setting numbers do not follow the control numbers, for
			' example GetCheckBox32 goes with CheckSetting8, so check the pairing before adding or
			' moving a branch.
			Dim name As String = DirectCast(sender, CheckBox).Name
			Dim cb As CheckBox
			If name = GetCheckBox22().Name Then
				cb = GetCheckBox22()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting1)
				' CType to CheckBoxNC throws InvalidCastException if the control is a plain
				' CheckBox.
				SetCheckBox2(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox().Name Then
				cb = GetCheckBox()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting2)
				SetCheckBox(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox42().Name Then
				cb = GetCheckBox42()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting3)
				SetCheckBox4(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox3().Name Then
				cb = GetCheckBox3()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting4)
				SetCheckBox32(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox52().Name Then
				cb = GetCheckBox52()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting5)
				SetCheckBox52(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox5().Name Then
				cb = GetCheckBox5()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting6)
				SetCheckBox5(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox32().Name Then
				cb = GetCheckBox32()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting8)
				SetCheckBox3(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox6().Name Then
				cb = GetCheckBox6()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting9)
				SetCheckBox6(CType(cb, CheckBoxNC))
			ElseIf name = Check_NoReportFormatMsg.Name Then
				cb = Check_NoReportFormatMsg
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting10)
				Check_NoReportFormatMsg = CType(cb, CheckBoxNC)
			ElseIf name = GetCheckBox4().Name Then
				cb = GetCheckBox4()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting11)
				SetCheckBox42(CType(cb, CheckBoxNC))
			ElseIf name = Check_AutosaveProcSettings.Name Then
				cb = Check_AutosaveProcSettings
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting14)
				Check_AutosaveProcSettings = CType(cb, CheckBoxNC)
			ElseIf name = GetCheckBox2().Name Then
				cb = GetCheckBox2()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting12)
				SetCheckBox22(CType(cb, CheckBoxNC))
			ElseIf name = GetCheckBox1().Name Then
				cb = GetCheckBox1()
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting13)
				SetCheckBox1(CType(cb, CheckBoxNC))
			ElseIf name = Check_CheckForUpdates.Name Then
				cb = Check_CheckForUpdates
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting15)
				Check_CheckForUpdates = CType(cb, CheckBoxNC)
				' Both controls are enabled from CheckSetting15 as it stands after ReadCheckFlag,
				' so a zero value disables them and any other value enables them.
				LabelNC19.Enabled = CheckSetting15 <> 0
				DropDown_UpdateCheckFreq.Enabled = CheckSetting15 <> 0
			ElseIf name = Check_HighlightSolveFor.Name Then
				cb = Check_HighlightSolveFor
				ArrowRenderer.ReadCheckFlag(cb, CheckSetting7)
				Check_HighlightSolveFor = CType(cb, CheckBoxNC)
				' Runs after the flag has been read, so the dependent controls follow the new
				' state.
				UpdateCheckDependentState()
			End If
		End If
	End Sub

	Private Sub HookButtonClick(ByRef btn As Button)
		' Attaching only while FontNameFlag is False keeps a repeated setup pass from adding the
		' same handler twice.
		If Not FontNameFlag Then
			AddHandler btn.Click, AddressOf OnActionButtonClick
		End If
	End Sub

	Private Sub OnActionButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'***************************************************************************************************
		'Set paths,open folders and sites
		'***************************************************************************************************
		Dim UseFileLib As Boolean = True
		If FontNameFlag Then
			Dim name As String = DirectCast(sender, Button).Name
			Dim lbl As Label
			' The first three branches call FileNameHelper.AppendMessage with a path field and a
			' table string, then show that path field in the matching label.
			If name = GetButton4().Name Then
				FileNameHelper.AppendMessage(LabelText3, StringTable.GetString(135161))
				lbl = GetLabel12()
				SetLabelText(lbl, LabelText3, "")
				SetLabel12(CType(lbl, LabelNC))
			ElseIf name = GetButton7().Name Then
				FileNameHelper.AppendMessage(LabelText1, StringTable.GetString(135230))
				lbl = GetLabel10()
				SetLabelText(lbl, LabelText1, "")
				SetLabel10(CType(lbl, LabelNC))
			ElseIf name = GetButton10().Name Then
				FileNameHelper.AppendMessage(LabelText4, StringTable.GetString(135325))
				lbl = GetLabel16()
				SetLabelText(lbl, LabelText4, "")
				SetLabel16(CType(lbl, LabelNC))
			ElseIf name = GetButton6().Name Then
				' Process.Start hands the help URL or a stored path to the shell. An empty or
				' missing path makes it throw.
				Process.Start(Globals.HelpUrl)
			ElseIf name = GetButton5().Name Then
				Process.Start(LabelText3)
			ElseIf name = GetButton9().Name Then
				Process.Start(LabelText4)
			ElseIf name = GetButton3().Name Then
				Process.Start(LabelText1)
			ElseIf name = GetButton8().Name Then
				Process.Start(LabelText2)
			ElseIf name = Btn_Update.Name Then
				' The False argument is passed unchanged to the update check.
				Call AsyncHelpers.RunAsyncCheck(False)
			End If
		End If
	End Sub

	Private Sub OnComboSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'*************************************************************************************************
		'Updating corresponding variables with combobox index
		'*************************************************************************************************
		If FontNameFlag Then
			Dim name As String = DirectCast(sender, ComboBox).Name
			If name = DropDown_PageSize.Name Then
				' SelectedIndex is cast straight to the enum, so the list order must match the
				' enum values. With no selection the index is -1.
				AlignmentSetting = CType(DropDown_PageSize.SelectedIndex, ArgumentBridge.AlignmentMode)
			ElseIf name = DropDown_PageOrientation.Name Then
				BorderSetting = CType(DropDown_PageOrientation.SelectedIndex, ArgumentBridge.BorderStyle2)
			ElseIf name = GetComboBox().Name Then
				ListSelection = GetComboBox().SelectedIndex
			ElseIf name = DropDown_UpdateCheckFreq.Name Then
				CheckSetting16 = DropDown_UpdateCheckFreq.SelectedIndex
			ElseIf name = DropDown_TableLines.Name Then
				ComboSetting = DropDown_TableLines.SelectedIndex
				' Refreshes the controls that depend on the table-lines choice once ComboSetting
				' holds the new index.
				UpdateDependentControlsState()
			End If
		End If
	End Sub

	Private Sub OnTextBoxModified(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'*************************************************************************************************
		'Assigns the text to the relevant variable when the textbox was modified
		'*************************************************************************************************
		If FontNameFlag Then
			' Modified is True only after a user edit. Clearing it here means the next Leave or
			' TextChanged event does not copy the text again until the user edits once more.
			If DirectCast(sender, TextBox).Modified Then
				Dim tb As TextBox = DirectCast(sender, TextBox)
				tb.Modified = False
				Dim name As String = DirectCast(sender, TextBox).Name
				If name = GetTextBox().Name Then
					TextBoxValue = GetTextBox().Text
				End If
			End If
		End If
	End Sub

	Private Sub OnSpinValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'***************************************************************************************************************
		'Assigns values to relevant variables on valuechanging
		'***************************************************************************************************************
		If FontNameFlag Then
			Dim name As String = DirectCast(sender, SpinBoxNC).Name
			If name = GetSpinBox5().Name Then
				' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves going to
				' even. For example, 2.5 becomes 2 and 3.5 becomes 4.
				NumberSetting3 = System.Convert.ToInt32(GetSpinBox5().Value)
			ElseIf name = GetSpinBox42().Name Then
				NumberSetting4 = System.Convert.ToInt32(GetSpinBox42().Value)
			ElseIf name = GetSpinBox22().Name Then
				NumberSetting1 = System.Convert.ToInt32(GetSpinBox22().Value)
			ElseIf name = GetSpinBox32().Name Then
				NumberSetting2 = System.Convert.ToInt32(GetSpinBox32().Value)
			ElseIf name = GetSpinBox3().Name Then
				LabelIndex2 = System.Convert.ToInt32(GetSpinBox3().Value)
				' The label is refreshed together with the field, so it always shows 10 raised to
				' the current spin value.
				GetLabel42().Text = StringTable.GetString(116314) & FormatPowerOfTen(LabelIndex2)
			ElseIf name = GetSpinBox().Name Then
				LabelIndex1 = System.Convert.ToInt32(GetSpinBox().Value)
				GetLabel5().Text = StringTable.GetString(116314) & FormatPowerOfTen(LabelIndex1)
			ElseIf name = GetSpinBox4().Name Then
				SpacingValue = System.Convert.ToDouble(GetSpinBox4().Value)
			ElseIf name = GetSpinBox2().Name Then
				ScaleValue = System.Convert.ToDouble(GetSpinBox2().Value)
			ElseIf name = Spin_ReportFontSize.Name Then
				FontSize = System.Convert.ToInt32(Spin_ReportFontSize.Value)
			ElseIf name = Spin_FootnoteFontSize.Name Then
				SpinSetting = System.Convert.ToInt32(Spin_FootnoteFontSize.Value)
			End If
		End If
	End Sub

	Private Function FormatPowerOfTen(ByVal exponent As Integer) As String
		' The format string is a table prefix followed by one character repeated |exponent| times,
		' which gives as many places as the exponent's size. For example, with exponent -3 the
		' value is 0.001 and three characters are appended. With 0 nothing is appended and the
		' value is 1.
		Return Format(Math.Pow(10, exponent), StringTable.GetString(135440) & StrDup(Math.Abs(exponent), StringTable.GetString(2675)))
	End Function

	Private Sub OnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'**********************************************************************************************************************************
		'Closes on clicking cancel button
		'**********************************************************************************************************************************
		IsFormReady = False
		Me.Close()
	End Sub

	Private Sub OnOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'**********************************************************************************************************************************
		'Closes on clicking ok button
		'**********************************************************************************************************************************
		IsFormReady = True
		Me.Close()
	End Sub

	Private Sub InitCheckBoxWithPanel(ByRef cb As CheckBox, ByRef pnl As Panel, ByVal value As Integer, ByRef target As Integer)
		If Not FontNameFlag Then
			AddHandler cb.CheckedChanged, AddressOf OnOptionCheckChanged
		End If
		' Any nonzero value counts as checked. The panel is enabled here only, because the check
		' handler never touches it.
		target = value
		If target = 0 Then
			cb.Checked = False
			pnl.Enabled = False
		Else
			cb.Checked = True
			pnl.Enabled = True
		End If
	End Sub

	Private Sub InitCheckBox(ByRef cb As CheckBox, ByVal value As Integer, ByRef target As Integer)
		If Not FontNameFlag Then
			AddHandler cb.CheckedChanged, AddressOf OnOptionCheckChanged
		End If
		' Setting Checked raises CheckedChanged only when the state changes, and the handler does
		' nothing while FontNameFlag is False.
		target = value
		If target = 0 Then
			cb.Checked = False
		Else
			cb.Checked = True
		End If
	End Sub

	Private Sub InitComboBoxIndex(ByRef combo As ComboBoxNC, ByVal items As String, ByVal index As Integer, ByRef target As Integer)
		If Not FontNameFlag Then
			AddHandler combo.SelectedIndexChanged, AddressOf OnComboSelectionChanged
		End If
		' The items are loaded before the index is applied, because the index refers to the
		' freshly loaded list.
		DataFileUtils.LoadComboFromString(combo, items)
		' An index past the end leaves the selection as it is, but target still receives that
		' index. An index below -1 makes SelectedIndex throw.
		If index < combo.Items.Count Then combo.SelectedIndex = index
		target = index
	End Sub

	Private Sub InitComboBoxItem(ByRef combo As ComboBoxNC, ByVal items As String, ByVal item As String, ByRef target As String)
		If Not FontNameFlag Then
			AddHandler combo.SelectedIndexChanged, AddressOf OnComboSelectionChanged
		End If
		DataFileUtils.LoadComboFromString(combo, items)
		' target keeps the requested item whether or not the list contains it.
		combo.SelectedItem = item
		target = item
	End Sub

	Private Sub InitSpinBoxFloat(ByRef spin As SpinBoxNC, ByVal value As Single, ByRef target As Single)
		If Not FontNameFlag Then
			AddHandler spin.ValueChanged, AddressOf OnSpinValueChanged
		End If
		' Values outside the range are clamped to Minimum or Maximum. For example, 150 with a
		' Maximum of 100 sets the spin to 100.
		If value < System.Convert.ToSingle(spin.Minimum) Then
			spin.Value = spin.Minimum
		ElseIf value > System.Convert.ToSingle(spin.Maximum) Then
			spin.Value = spin.Maximum
		Else
			' New Decimal(Single) keeps about seven significant digits, and a NaN value reaches
			' this line and throws OverflowException.
			spin.Value = New Decimal(value)
		End If
		' target is read back from the control, so it holds the clamped and rounded value, not the
		' raw input.
		target = System.Convert.ToSingle(spin.Value)
	End Sub

	Private Sub InitSpinBoxDouble(ByRef spin As SpinBoxNC, ByVal value As Double, ByRef target As Double)
		If Not FontNameFlag Then
			AddHandler spin.ValueChanged, AddressOf OnSpinValueChanged
		End If
		If value < System.Convert.ToDouble(spin.Minimum) Then
			spin.Value = spin.Minimum
		ElseIf value > System.Convert.ToDouble(spin.Maximum) Then
			spin.Value = spin.Maximum
		Else
			' New Decimal(Double) keeps about fifteen significant digits.
			spin.Value = New Decimal(value)
		End If
		target = System.Convert.ToDouble(spin.Value)
	End Sub

	Private Sub InitSpinBoxInt(ByRef spin As SpinBoxNC, ByVal value As Integer, ByRef target As Integer)
		If Not FontNameFlag Then
			AddHandler spin.ValueChanged, AddressOf OnSpinValueChanged
		End If
		' CDec lets the Integer be compared with the Decimal limits without a lossy conversion.
		If CDec(value) < spin.Minimum Then
			spin.Value = spin.Minimum
		ElseIf CDec(value) > spin.Maximum Then
			spin.Value = spin.Maximum
		Else
			spin.Value = New Decimal(value)
		End If
		target = System.Convert.ToInt32(spin.Value)
	End Sub

	Private Sub InitTextBox(ByVal mode As Integer, ByRef tb As TextBoxNC, ByVal value As String, ByRef target As String)
		If Not FontNameFlag Then
			' Mode 0 copies the text when focus leaves the box and mode 1 copies it on every
			' change. Any other mode attaches no handler, so edits are never copied.
			Select Case mode
				Case 0
					AddHandler tb.Leave, AddressOf OnTextBoxModified
				Case 1
					AddHandler tb.TextChanged, AddressOf OnTextBoxModified
			End Select
		End If
		' Setting Text in code does not mark the box Modified, so this load is not taken for a
		' user edit.
		tb.Text = value
		target = value
	End Sub

	Private Sub SetLabelText(ByRef lbl As Label, ByVal value As String, ByRef target As String)
		' target is ByRef, so a caller passing a literal changes only a temporary copy.
		lbl.Text = value
		target = value
	End Sub

	''' <summary>
	''' Three button events are attached: click, custom-button click and window-ready.
	''' </summary>
	Private Sub InitSplitButton(ByRef btn As SplitButton, ByRef argb As Integer, ByRef swatchColor As Color)
		If Not FontNameFlag Then
			AddHandler btn.ButtonClicked, AddressOf OnSplitButtonClick
			AddHandler btn.CustomButtonClicked, AddressOf OnSplitButtonApplyClick
			AddHandler btn.GetWindowReady, AddressOf OnSplitButtonReset
		End If
		' argb is read as a packed 32-bit ARGB value, and the resulting colour is both returned
		' through swatchColor and painted on the button.
		swatchColor = Color.FromArgb(argb)
		ArrowRenderer.PaintSwatch(-1, btn, swatchColor)
	End Sub

End Class
End Namespace
