Imports GroupSequential
Namespace Global.Pass2023
Partial Class OptionsFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents contextEditChiSquare As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents chiSquareMenuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chiSquareMenuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chiSquareMenuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chiSquareMenuReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextEditMult As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents multMenuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents multMenuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents multMenuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents multMenuReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents checkPageNumbers As SplitButtonControls.CheckBoxNC
    Friend WithEvents textBoxTitle As SplitButtonControls.TextBoxNC
    Friend WithEvents checkTitle As SplitButtonControls.CheckBoxNC
    Friend WithEvents checkCenterTitle As SplitButtonControls.CheckBoxNC
    Friend WithEvents checkPageBreaks As SplitButtonControls.CheckBoxNC
    Friend WithEvents checkTimeDate As SplitButtonControls.CheckBoxNC
    Friend WithEvents spinPrec As SplitButtonControls.SpinBoxNC
    Friend WithEvents spinMaxN As SplitButtonControls.SpinBoxNC
    Friend WithEvents spinAzero As SplitButtonControls.SpinBoxNC
    Friend WithEvents spinNumInputSsRows As SplitButtonControls.SpinBoxNC
    Friend WithEvents checkExitWindow As SplitButtonControls.CheckBoxNC
    Friend WithEvents dropDownEnterPower As SplitButtonControls.ComboBoxNC
    Friend WithEvents spinNumInputSsCols As SplitButtonControls.SpinBoxNC
End Class
End Namespace
