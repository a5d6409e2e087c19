Imports GroupSequential
Namespace Global.Pass2023
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial NotInheritable Class OptionsFrm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents PanelFormBack1 As SplitButtonControls.PanelFormBack
    Friend WithEvents PanelBlueBorder1 As SplitButtonControls.PanelBlueBorder
    Friend WithEvents PanelNC5 As SplitButtonControls.PanelNC
    Friend WithEvents PanelNC6 As SplitButtonControls.PanelNC
    Friend WithEvents TabControlNC1 As SplitButtonControls.TabControlNC
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PanelBlueBorder3 As SplitButtonControls.PanelBlueBorder
    Friend WithEvents PanelNC1 As SplitButtonControls.PanelNC
    Friend WithEvents Context_Edit_ChiSquare As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ChiSquare_Menu_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChiSquare_Menu_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChiSquare_Menu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChiSquare_Menu_Reset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Context_Edit_Mult As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Mult_Menu_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Mult_Menu_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Mult_Menu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mult_Menu_Reset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check_PageNumbers As SplitButtonControls.CheckBoxNC
    Friend WithEvents TextBox_Title As SplitButtonControls.TextBoxNC
    Friend WithEvents Check_Title As SplitButtonControls.CheckBoxNC
    Friend WithEvents Check_CenterTitle As SplitButtonControls.CheckBoxNC
    Friend WithEvents Check_PageBreaks As SplitButtonControls.CheckBoxNC
    Friend WithEvents Check_TimeDate As SplitButtonControls.CheckBoxNC
    Friend WithEvents LabelNC1 As SplitButtonControls.LabelNC
    Friend WithEvents Label191 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_Prec As SplitButtonControls.SpinBoxNC
    Friend WithEvents LabelNC9 As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC12 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_MaxN As SplitButtonControls.SpinBoxNC
    Friend WithEvents LabelNC11 As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC10 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_Azero As SplitButtonControls.SpinBoxNC
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LabelNC13 As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC14 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_NumInputSSRows As SplitButtonControls.SpinBoxNC
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents LabelNC7 As SplitButtonControls.LabelNC
    Friend WithEvents Check_ExitWindow As SplitButtonControls.CheckBoxNC
    Friend WithEvents DropDown_EnterPower As SplitButtonControls.ComboBoxNC
    Friend WithEvents Spin_NumInputSSCols As SplitButtonControls.SpinBoxNC
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents LabelNC5 As SplitButtonControls.LabelNC
    Friend WithEvents PanelNC110 As SplitButtonControls.PanelNC
    Friend WithEvents RichTextBox_Notes As System.Windows.Forms.RichTextBox
    Friend WithEvents PanelNC4 As SplitButtonControls.PanelNC
    Friend WithEvents Spin_NumOutputSSCols As SplitButtonControls.SpinBoxNC
    Friend WithEvents LabelNC6 As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC8 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_NumOutputSSRows As SplitButtonControls.SpinBoxNC
    Friend WithEvents PanelHeadingUnderlineTop3 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop2 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop1 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop4 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents Label_Azero As SplitButtonControls.LabelNC
    Friend WithEvents Label_Prec As SplitButtonControls.LabelNC
    Friend WithEvents PanelHeadingUnderlineTop5 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop6 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop8 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop7 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop9 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents Check_ProcInfo As SplitButtonControls.CheckBoxNC
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents PanelHeadingUnderlineTop11 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop13 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents Check_Tooltips As SplitButtonControls.CheckBoxNC
    Friend WithEvents LabelNC3 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_MaxIters As SplitButtonControls.SpinBoxNC
    Friend WithEvents Check_HighRes As SplitButtonControls.CheckBoxNC
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_GotoAppDataFolder As SplitButtonControls.ButtonNC
    Friend WithEvents LabelNC15 As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC18 As SplitButtonControls.LabelNC
    Friend WithEvents Label_InstallDirectory As SplitButtonControls.LabelNC
    Friend WithEvents Label_TempDirectory As SplitButtonControls.LabelNC
    Friend WithEvents LabelNC16 As SplitButtonControls.LabelNC
    Friend WithEvents Label_UserDataDirectory As SplitButtonControls.LabelNC
    Friend WithEvents Btn_ChangeUserDataDir As SplitButtonControls.ButtonNC
    Friend WithEvents Btn_GotoMacrosFolder As SplitButtonControls.ButtonNC
    Friend WithEvents Btn_GotoInstallFolder As SplitButtonControls.ButtonNC
    Friend WithEvents Btn_ChangeTempDataDir As SplitButtonControls.ButtonNC
    Friend WithEvents Btn_GotoMyDocsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents LabelNC4 As SplitButtonControls.LabelNC
    Friend WithEvents Label_DocumentsDirectory As SplitButtonControls.LabelNC
    Friend WithEvents Check_StartupWelcome As SplitButtonControls.CheckBoxNC
    Friend WithEvents Check_Version As SplitButtonControls.CheckBoxNC
    Friend WithEvents LabelNC20 As SplitButtonControls.LabelNC
    Friend WithEvents Btn_GotoAutosaveSettingsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents Btn_ChangeAutosaveSettingsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents Label_AutosaveSettingsFolder As SplitButtonControls.LabelNC
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents PanelHeadingUnderlineTop10 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents Check_AutosaveProcSettings As SplitButtonControls.CheckBoxNC
    Friend WithEvents Btn_TableTextColor As SplitButtonControls.SplitButton
    Friend WithEvents LabelNC28 As SplitButtonControls.LabelNC
    Friend WithEvents PanelHeadingUnderlineTop17 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents Btn_TableTitleColor As SplitButtonControls.SplitButton
    Friend WithEvents LabelNC27 As SplitButtonControls.LabelNC
    Friend WithEvents Btn_PageTitleColor As SplitButtonControls.SplitButton
    Friend WithEvents LabelNC29 As SplitButtonControls.LabelNC
    Friend WithEvents Btn_PageHeaderColor As SplitButtonControls.SplitButton
    Friend WithEvents LabelNC23 As SplitButtonControls.LabelNC
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents PanelHeadingUnderlineTop12 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents DropDown_UpdateCheckFreq As SplitButtonControls.ComboBoxNC
    Friend WithEvents LabelNC19 As SplitButtonControls.LabelNC
    Friend WithEvents Check_CheckForUpdates As SplitButtonControls.CheckBoxNC
    Friend WithEvents Btn_Update As SplitButtonControls.ButtonNC
    Friend WithEvents PanelHeadingUnderlineTop14 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents LabelNC34 As SplitButtonControls.LabelNC
    Friend WithEvents DropDown_PageOrientation As SplitButtonControls.ComboBoxNC
    Friend WithEvents LabelNC31 As SplitButtonControls.LabelNC
    Friend WithEvents DropDown_PageSize As SplitButtonControls.ComboBoxNC
    Friend WithEvents LabelNC2 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_FootnoteFontSize As SplitButtonControls.SpinBoxNC
    Friend WithEvents Btn_TableLineColor As SplitButtonControls.SplitButton
    Friend WithEvents LabelNC17 As SplitButtonControls.LabelNC
    Friend WithEvents DropDown_TableLines As SplitButtonControls.ComboBoxNC
    Friend WithEvents LabelNC22 As SplitButtonControls.LabelNC
    Friend WithEvents Spin_ReportFontSize As SplitButtonControls.SpinBoxNC
    Friend WithEvents LabelNC21 As SplitButtonControls.LabelNC
    Friend WithEvents PanelHeadingUnderlineTop15 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents ComboBox_FontName As SplitButtonControls.ComboBoxNC
    Friend WithEvents PanelHeadingUnderlineTop16 As SplitButtonControls.PanelHeadingUnderlineTop
    Friend WithEvents LabelNC25 As SplitButtonControls.LabelNC
    Friend WithEvents Btn_HighlightSolveForColor As SplitButtonControls.SplitButton
    Friend WithEvents Check_HighlightSolveFor As SplitButtonControls.CheckBoxNC
    Friend WithEvents Check_NoReportFormatMsg As SplitButtonControls.CheckBoxNC

    Private _pendingPageNumber As Integer
    Private FontNameFlag As Boolean
    Private CheckSetting1 As Integer
    Private CheckSetting2 As Integer
    Private CheckSetting3 As Integer
    Private ComboSetting As Integer
    Private CheckSetting4 As Integer
    Private _fontScale As Single
    Private _lineSpacing As Single
    Private CheckSetting5 As Integer
    Private CheckSetting6 As Integer
    Private ColorSetting1 As System.Drawing.Color
    Private ColorSetting2 As System.Drawing.Color
    Private ColorSetting3 As System.Drawing.Color
    Private ColorSetting4 As System.Drawing.Color
    Private ColorSetting5 As System.Drawing.Color
    Private ColorSetting6 As System.Drawing.Color
    Private CheckSetting7 As Integer
    Private TextBoxValue As String
    Private CheckSetting8 As Integer
    Private CheckSetting9 As Integer
    Private CheckSetting10 As Integer
    Private CheckSetting11 As Integer
    Private CheckSetting12 As Integer
    Private CheckSetting13 As Integer
    Private ListSelection As Integer
    Private SpacingValue As Double
    Private ScaleValue As Double
    Private LabelIndex1 As Integer
    Private LabelIndex2 As Integer
    Private NumberSetting1 As Integer
    Private NumberSetting2 As Integer
    Private NumberSetting3 As Integer
    Private NumberSetting4 As Integer
    Private FontName As String
    Private FontSize As Integer
    Private SpinSetting As Integer
    Private AlignmentSetting As GroupSequential.ArgumentBridge.AlignmentMode
    Private BorderSetting As GroupSequential.ArgumentBridge.BorderStyle2
    Private LabelText1 As String
    Private LabelText2 As String
    Private LabelText3 As String
    Private LabelText4 As String
    Private CheckSetting14 As Integer
    Private CheckSetting15 As Integer
    Private CheckSetting16 As Integer
    Friend IsSettingsLoaded As Boolean
    Friend IsFormReady As Boolean = True

    Public Sub New()
        InitializeComponent()
        StartPosition = System.Windows.Forms.FormStartPosition.Manual
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If _components IsNot Nothing Then
                    _components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
