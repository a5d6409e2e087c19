' Routes clicks from the options form's six color split buttons to ArrowRenderer, and keeps two
' color buttons enabled only when their related option allows it. Each click handler finds the
' sender by its Name and passes that button with its own ColorSetting field; the setting numbers
' do not follow the button order. The reset handler passes the sender straight through to
' ArrowRenderer.ConfigureColorButtons.
Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
	Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "Events"

#Region "Events - Splitbuttons"
	Private Sub OnSplitButtonClick(sender As System.Object, e As System.EventArgs)

		' CType throws InvalidCastException if the handler is wired to anything other than a
		' SplitButton.
		Dim SplitBtn = CType(sender, SplitButton)

		' The zero-based index is shifted up by one before use, so index 2 is passed to
		' PaintSwatch as 3.
		Dim SelectedIndex As Integer = SplitBtn.SelectedIndex + 1

		' A sender whose Name matches none of the six buttons falls through, and nothing happens.
		Select Case SplitBtn.Name
			Case Btn_PageTitleColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_PageTitleColor, ColorSetting4)
			Case Btn_PageHeaderColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_PageHeaderColor, ColorSetting1)
			Case Btn_TableTitleColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_TableTitleColor, ColorSetting2)
			Case Btn_TableLineColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_TableLineColor, ColorSetting3)
			Case Btn_TableTextColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_TableTextColor, ColorSetting5)
			Case Btn_HighlightSolveForColor.Name : ArrowRenderer.PaintSwatch(SelectedIndex, Btn_HighlightSolveForColor, ColorSetting6)
		End Select
	End Sub

	Private Sub OnSplitButtonApplyClick(sender As System.Object, e As EventArgs)

		Dim SplitBtn = CType(sender, SplitButton)
		Select Case SplitBtn.Name
			' Every button passes the same final argument, 0, to ChooseColor.
			Case Btn_PageTitleColor.Name : ArrowRenderer.ChooseColor(Btn_PageTitleColor, ColorSetting4, 0)
			Case Btn_PageHeaderColor.Name : ArrowRenderer.ChooseColor(Btn_PageHeaderColor, ColorSetting1, 0)
			Case Btn_TableTitleColor.Name : ArrowRenderer.ChooseColor(Btn_TableTitleColor, ColorSetting2, 0)
			Case Btn_TableLineColor.Name : ArrowRenderer.ChooseColor(Btn_TableLineColor, ColorSetting3, 0)
			Case Btn_TableTextColor.Name : ArrowRenderer.ChooseColor(Btn_TableTextColor, ColorSetting5, 0)
			Case Btn_HighlightSolveForColor.Name : ArrowRenderer.ChooseColor(Btn_HighlightSolveForColor, ColorSetting6, 0)
		End Select


	End Sub

	Private Sub OnSplitButtonReset(sender As System.Object, e As System.EventArgs)

		Dim SplitBtn As SplitButton = CType(sender, SplitButton)
		ArrowRenderer.ConfigureColorButtons(SplitBtn)

	End Sub

#End Region

#Region "Events CheckChanged"

	Private Sub UpdateDependentControlsState()

		' Only the first drop-down entry (index 0) enables the label; index 1 or higher disables
		' it.
		LabelNC17.Enabled = DropDown_TableLines.SelectedIndex = 0
		' The color button copies the label's state, so the two are always enabled or disabled
		' together.
		Btn_TableLineColor.Enabled = LabelNC17.Enabled

	End Sub

	Private Sub UpdateCheckDependentState()

		' The label follows the checkbox, and the color button then copies the label.
		LabelNC25.Enabled = Check_HighlightSolveFor.Checked
		Btn_HighlightSolveForColor.Enabled = LabelNC25.Enabled

	End Sub

#End Region

#End Region

End Class
End Namespace
