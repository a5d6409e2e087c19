Imports GroupSequential
Namespace Global.Pass2023
Partial NotInheritable Class OptionsFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents richTextBoxNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents spinNumOutputSsCols As SplitButtonControls.SpinBoxNC
    Friend WithEvents spinNumOutputSsRows As SplitButtonControls.SpinBoxNC
    Friend WithEvents labelAzero As SplitButtonControls.LabelNC
    Friend WithEvents labelPrec As SplitButtonControls.LabelNC
    Friend WithEvents checkProcInfo As SplitButtonControls.CheckBoxNC
    Friend WithEvents checkTooltips As SplitButtonControls.CheckBoxNC
    Friend WithEvents spinMaxIters As SplitButtonControls.SpinBoxNC
    Friend WithEvents checkHighRes As SplitButtonControls.CheckBoxNC
    Friend WithEvents btnGotoAppDataFolder As SplitButtonControls.ButtonNC
    Friend WithEvents labelInstallDirectory As SplitButtonControls.LabelNC
    Friend WithEvents labelTempDirectory As SplitButtonControls.LabelNC
    Friend WithEvents labelUserDataDirectory As SplitButtonControls.LabelNC
    Friend WithEvents btnChangeUserDataDir As SplitButtonControls.ButtonNC
    Friend WithEvents btnGotoMacrosFolder As SplitButtonControls.ButtonNC
    Friend WithEvents btnGotoInstallFolder As SplitButtonControls.ButtonNC
    Friend WithEvents btnChangeTempDataDir As SplitButtonControls.ButtonNC
    Friend WithEvents btnGotoMyDocsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents labelDocumentsDirectory As SplitButtonControls.LabelNC
    Friend WithEvents checkStartupWelcome As SplitButtonControls.CheckBoxNC
    Friend WithEvents checkVersion As SplitButtonControls.CheckBoxNC
    Friend WithEvents btnGotoAutosaveSettingsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents btnChangeAutosaveSettingsFolder As SplitButtonControls.ButtonNC
    Friend WithEvents labelAutosaveSettingsFolder As SplitButtonControls.LabelNC

End Class
End Namespace
