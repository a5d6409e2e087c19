' Implements a borderless popup for report settings, opened from a PanelFrm whose popupHelper
' controls auto-hide. The constructor copies values from Globals into the controls and wires the
' colour split button. Load and Shown finish tooltip and font-name setup. FormClosing writes back
' only the values the user changed and logs each change. The split-button handlers turn the
' owner's auto-hide off while a drop-down or colour dialog is open, then turn it back on.
Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
Public NotInheritable Class ToolbarPopupFrm

#Region "Constructor"
    Friend Enum PopupState
        [Default]
    End Enum
    ''' <summary>
    ''' False during the constructor and while Load and Shown run their setup, True otherwise;
    ''' SetupSplitButton attaches handlers only while it is False.
    ''' </summary>
    Dim window_is_ready As Boolean
    Dim open_from As Form
    Dim PopupType As PopupState
    Const MaxHeight As Integer = 88
    Dim sb_selected_color As Color

    ''' <summary>
    ''' frm must be a PanelFrm, because the split-button handlers DirectCast open_from to that type.
    ''' </summary>
    Friend Sub New(ByVal popupT As PopupState, ByRef frm As Form)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ActivityLog.SetDoubleBuffered(Me, True)

        PopupType = popupT
        open_from = frm

        Me.Panel_ReportOptions.Visible = False

        Select Case PopupType
            Case PopupState.Default
                Panel_ReportOptions.Visible = True
                DataFileUtils.LoadComboFromString(DropDown_PageOrientation, Globals.StringRows(3362))
                ' The index is applied only if it exists in the list. With two items, an
                ' orientation of 2 leaves the combo unselected, and FormClosing then skips saving
                ' the orientation.
                If CInt(Globals.PageOrientation) < DropDown_PageOrientation.Items.Count Then DropDown_PageOrientation.SelectedIndex = CInt(Globals.PageOrientation)
                ' These controls are loaded from Globals fields whose names differ from the
                ' control names, and DoAfterClose writes each one back to the same field.
                CheckBox_PageBreaks.Checked = Globals.HighlightSolvedForText
                CheckBox_AutosaveProcSettings.Checked = Globals.AddPageBreakBetweenScenarios
                Spin_ReportFontSize.Value = Globals.FontSettings.Font.Size
                ' A stored footer size of 0 or less shows the report font size instead. For
                ' example, 0 with an 11pt font shows 11, and closing then saves 11.
                Spin_FooterFontSize.Value = If(Globals.FooterFontSize > 0, Globals.FooterFontSize, Globals.FontSettings.Font.Size)
                CheckBox_HighlightSolveFor.Checked = Globals.ReportEnabled
                Call SetupSplitButton(Btn_HighlightSolveForColor, Globals.SolveForTextColor, sb_selected_color)
                ' Sets the enabled state of the colour controls to match the checkbox value just
                ' loaded.
                Call Dealwithas()
        End Select

        ' Must run after the panel is made visible, because the size includes
        ' Panel_ReportOptions.Height.
        Call FixWindowSize()
    End Sub

    ''' <summary>
    ''' Reads the stored colour into SelectedColor by reference and paints the swatch with index -1.
    ''' </summary>
    Private Sub SetupSplitButton(ByRef spb As SplitButton, ByRef ExcelColor As Integer, ByRef SelectedColor As Color)
        If window_is_ready = False Then
            AddHandler spb.ButtonClicked, AddressOf Me.ButtonClicked
            AddHandler spb.CustomButtonClicked, AddressOf Me.CustomColorClicked
            AddHandler spb.GetWindowReady, AddressOf Me.GetToolForm
            AddHandler spb.DropDownClosed, AddressOf Me.DoAfterDropClosed
        End If
        SelectedColor = Color.FromArgb(ExcelColor)
        Call ArrowRenderer.PaintSwatch(-1, spb, SelectedColor)

    End Sub


    Private Sub ButtonClicked(sender As Object, e As EventArgs)
        Dim sb As SplitButton = sender
        ' Shifts the zero-based index up by one, so an unselected button (-1) passes 0 and item 2
        ' passes 3.
        Dim HideIt As Integer = sb.SelectedIndex + 1
        Select Case sb.Name
            Case Me.Btn_HighlightSolveForColor.Name : Call ArrowRenderer.PaintSwatch(HideIt, Btn_HighlightSolveForColor, sb_selected_color)
        End Select
    End Sub

    Private Sub CustomColorClicked(sender As Object, e As EventArgs)
        ' Stops the owner from hiding this popup while the colour dialog has focus. It is
        ' re-enabled after ChooseColor returns, and then the helper and this form take focus
        ' again.
        DirectCast(Me.open_from, PanelFrm).popupHelper.AutoHidePopup = False

        Dim sb As SplitButton = sender
        Select Case sb.Name
            Case Me.Btn_HighlightSolveForColor.Name : Call ArrowRenderer.ChooseColor(Me.Btn_HighlightSolveForColor, sb_selected_color, 0) : DirectCast(Me.open_from, PanelFrm).popupHelper.AutoHidePopup = True : DirectCast(Me.open_from, PanelFrm).popupHelper.Focus() : Me.Activate()
        End Select
    End Sub

    Private Sub GetToolForm(sender As Object, e As EventArgs)
        DirectCast(Me.open_from, PanelFrm).popupHelper.AutoHidePopup = False

        Dim sb As SplitButton = sender
        ArrowRenderer.ConfigureColorButtons(sb)
    End Sub

    Private Sub DoAfterDropClosed(sender As Object, e As EventArgs)
        ' The popup closes itself only when focus has left it, for example after a click outside
        ' it.
        DirectCast(Me.open_from, PanelFrm).popupHelper.AutoHidePopup = True

        If Not Me.ContainsFocus Then
            Me.Close()
        End If
    End Sub

    Private Sub DoClose(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            ' CreateParams is read when the window handle is created, so this change applies
            ' before the form first appears.
            AddWinToForm(cp)
            Return cp
        End Get
    End Property

#End Region

#Region "Subs"
    Private Sub Btn_popdetails(sender As Object, e As EventArgs) Handles Btn_AllReportOptions.Click
        ' Closing first runs DoAfterClose, which saves any edited settings before the full options
        ' dialog opens.
        Me.Close()
        Globals.IsScreenUpdating = True
        Dim r As DialogResult = AppHost.AxisDialogs.DD().ShowDialog
        AppHost.AxisDialogs.DD().Dispose()
        Globals.IsScreenUpdating = False
    End Sub

    ''' <summary>
    ''' Fires on CheckBox_HighlightSolveFor, whose value is stored as ReportEnabled.
    ''' </summary>
    Private Sub PageBreaks_Changed(sender As Object, e As EventArgs) Handles CheckBox_HighlightSolveFor.CheckedChanged
        Call Dealwithas()
    End Sub

    Private Sub Dealwithas()
        ' The label and the colour button are enabled only while CheckBox_HighlightSolveFor is
        ' checked.
        Me.LabelNC25.Enabled = Me.CheckBox_HighlightSolveFor.Checked
        Me.Btn_HighlightSolveForColor.Enabled = Me.LabelNC25.Enabled
    End Sub
#End Region

#Region "Overrides"
    Private Sub PopupShow(sender As Object, e As EventArgs) Handles MyBase.Load
        window_is_ready = False
        Call SetFormToolTip(Me.ToolTip1, Me)
        window_is_ready = True
    End Sub

    Private Sub PopupShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Select Case PopupType
            Case PopupState.Default
                window_is_ready = False
                ' window_is_ready is False during this call and becomes True afterwards.
                Call DataFileUtils.SetComboText(Me.ComboBox_FontName, Globals.FontSettings.Font.FontName, "", window_is_ready)
                window_is_ready = True
        End Select
    End Sub

    Private Sub DoAfterClose(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case PopupType
            Case PopupState.Default
                ' Saves only when a row is selected and differs from the stored value. The
                ' orientation is then applied and logged.
                If Me.DropDown_PageOrientation.SelectedIndex >= 0 AndAlso Me.DropDown_PageOrientation.SelectedIndex <> Globals.PageOrientation Then Globals.PageOrientation = CType(Me.DropDown_PageOrientation.SelectedIndex, ArgumentBridge.BorderStyle2) : ArgumentBridge.UpdateOrientation(0) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "PageOrientation", CStr(CInt(Globals.PageOrientation)), True)
                ' CInt(True) is -1 in VB, so Math.Abs turns a checked box into 1 and an unchecked
                ' one into 0, matching the stored integer flags.
                If Math.Abs(CInt(Me.CheckBox_PageBreaks.Checked)) <> Globals.HighlightSolvedForText Then Globals.HighlightSolvedForText = Math.Abs(CInt(Me.CheckBox_PageBreaks.Checked)) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "Highlight_Result_Text", CStr(Globals.HighlightSolvedForText), True)
                ' The font is reapplied if either the size or the trimmed name differs. Both
                ' values are passed in every call, and the call updates FontChangeText, which is
                ' then logged.
                If Not Me.Spin_ReportFontSize.Value = Globals.FontSettings.Font.Size Or Not Trim(Me.ComboBox_FontName.Text) = Globals.FontSettings.Font.FontName Then Call DataFileUtils.SetTextLineFont(Trim(Me.ComboBox_FontName.Text), CInt(Me.Spin_ReportFontSize.Value), Globals.FontChangeText, Globals.FontSettings) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "Change_Font", Globals.FontChangeText, True)
                If Me.Spin_FooterFontSize.Value <> Globals.FooterFontSize Then Globals.FooterFontSize = CInt(Me.Spin_FooterFontSize.Value) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "FooterSize", Globals.FooterFontSize.ToString, True)
                If Math.Abs(CInt(Me.CheckBox_HighlightSolveFor.Checked)) <> Globals.ReportEnabled Then Globals.ReportEnabled = Math.Abs(CInt(Me.CheckBox_HighlightSolveFor.Checked)) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "ReportEnabled", CStr(Globals.ReportEnabled), True)
                ' The colour is compared as a packed ARGB integer, the same form used when it was
                ' loaded in SetupSplitButton.
                If sb_selected_color.ToArgb <> Globals.SolveForTextColor Then Globals.SolveForTextColor = sb_selected_color.ToArgb : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "SolveFor_Color", CStr(Globals.SolveForTextColor), True)
                If Math.Abs(CInt(Me.CheckBox_AutosaveProcSettings.Checked)) <> Globals.AddPageBreakBetweenScenarios Then Globals.AddPageBreakBetweenScenarios = Math.Abs(CInt(Me.CheckBox_AutosaveProcSettings.Checked)) : ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "PageBreaksBetweenScenario", CStr(Globals.AddPageBreakBetweenScenarios), True)
        End Select

    End Sub

    Private Sub FixWindowSize()
        ' The base height is the close bar plus both panels' vertical padding. For example, 30 + 1
        ' + 1 + 2 + 2 = 36 before the options panel is added.
        Dim tallCont As Integer = Me.Panel_Close.Height + Me.PanelFormBack1.Padding.Top + Me.PanelFormBack1.Padding.Bottom + Me.PanelBlueBorder2.Padding.Top + Me.PanelBlueBorder2.Padding.Bottom
        Dim DWidth As Integer

        Select Case PopupType
            Case PopupState.Default
                ' Width is fixed, and height grows with the visible panel, for example 36 + 200 =
                ' 236.
                DWidth = 400
                tallCont += Me.Panel_ReportOptions.Height
        End Select

        Me.Size = New Size(DWidth, tallCont)
    End Sub

#End Region

End Class
End Namespace
