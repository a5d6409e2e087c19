' Loads the options form with redraw suspended, sizes it to a scaled 800 by 897 and fills its
' controls; on closing, it records the selected tab, saves settings only when IsFormReady is True,
' and refreshes the page text of each output form whose document is not dirty.
Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
	Inherits System.Windows.Forms.Form

	Private Sub ApplyInitialLayout(sender As Object, e As EventArgs) Handles MyBase.Load
		' FontNameFlag is set True after the first load, so handlers are attached only once.
		If Not FontNameFlag Then RtfFormatting.AttachHandlers(Me, RtfFormatting.SourceKind.Secondary)
		ActivityLog.SetFormRedraw(Me, False)
		ActivityLog.ResizeForm(Me, 800, 897, 800, 897, GetTabControl().SelectedIndex, 0)

		Width = ActivityLog.ScaleX(800)
		Height = ActivityLog.ScaleY(897)

		If Globals.OptionsForQuickReporting Then
			GetTabControl().SelectedIndex = 0
		End If
		PopulateControls()
		FontNameFlag = True
		IsSettingsLoaded = True
		ActivityLog.SetFormRedraw(Me, True)
	End Sub

	Private Sub SaveOnFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		ActivityLog.SaveFormDataPosition(Me, CStr(GetTabControl().SelectedIndex))
		IsSettingsLoaded = False
		' Settings are saved only when IsFormReady is True (OK; Cancel sets it False).
		If IsFormReady Then SaveSettings()

		If Not Globals.MainOutputForm.Document_Renamed.DocumentDirty Then ArgumentBridge.AdjustPageText(Globals.MainOutputForm)
		If Not Globals.SecondaryOutputForm.Document_Renamed.DocumentDirty Then ArgumentBridge.AdjustPageText(Globals.SecondaryOutputForm)
	End Sub

End Class
End Namespace
