' Writes styled text into the secondary output form's text control and records section titles as
' targets that can be navigated to. The two AppendFormattedText methods apply a font style to the
' control's selection. They use the LastFont*CR globals as a cache, so that once boolLastTextCR is
' set only changed attributes are reassigned. The section-title methods can pad a title to the
' column width by measuring it with GDI+, then write it through AppendFormattedText and add a
' document target, a tree node and a PreviousTargets entry. FormatListItem and ProcessFormatToken
' format values with FormatValue and pass them to WriteSection or WriteSectionDeferred, and
' ProcessFormatToken can build up text in its ByRef line across calls before writing it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module ArgumentBridge
	''' <summary>
	''' Uses the same styling path as AppendFormattedText, but it has no disabled-flag exit and no
	''' repeat-line limit, and it sets underline in both branches. The only counter it changes is
	''' LayoutTertiary.
	''' </summary>
	Public Sub AppendFormattedText2(ByVal lineText As String, ByVal FontStyle As PanelObjects.FontEntry, Optional ByVal cAddLine As Boolean = True)
		' When boolLastTextCR is set, the cached LastFont*CR values mirror the selection's current
		' format, so each attribute is written only when it differs from the cache. Otherwise
		' every attribute is set and the cache is filled.
		If Globals.boolLastTextCR Then
			With Globals.SecondaryOutputForm.textControl1.Selection
				If FontStyle.FontInfo.Bold <> Globals.LastFontBoldCR Then
					.Bold = FontStyle.FontInfo.Bold
					Globals.LastFontBoldCR = FontStyle.FontInfo.Bold
				End If
				If FontStyle.FontInfo.Italics <> Globals.LastFontItalicsCR Then
					.Italic = FontStyle.FontInfo.Italics
					Globals.LastFontItalicsCR = FontStyle.FontInfo.Italics
				End If
				If FontStyle.FontInfo.Underline <> Globals.LastFontUnderLineCR Then
					' Underline uses VB's True value of -1. Any other value, including 1, gives no
					' underline.
					.Underline = If(FontStyle.FontInfo.Underline = -1, TXTextControl.FontUnderlineStyle.Single, TXTextControl.FontUnderlineStyle.None)
					Globals.LastFontUnderLineCR = FontStyle.FontInfo.Underline
				End If
				If FontStyle.Color <> Globals.LastFontColorCR Then
					.ForeColor = FontStyle.Color
					Globals.LastFontColorCR = FontStyle.Color
				End If
				If FontStyle.FontInfo.FontName <> Globals.LastFontNameCR Then
					.FontName = FontStyle.FontInfo.FontName
					Globals.LastFontNameCR = FontStyle.FontInfo.FontName
				End If
				If FontStyle.FontInfo.Size <> Globals.LastFontSizeCR Then
					' Sizes are held in points and the control takes twips (20 per point), so a
					' 12-point entry becomes 240. The cache keeps the point value for the
					' comparison above.
					.FontSize = FontStyle.FontInfo.Size * 20
					Globals.LastFontSizeCR = FontStyle.FontInfo.Size
				End If
				.Text = lineText
			End With
		Else
			With Globals.SecondaryOutputForm.textControl1.Selection
				.Bold = FontStyle.FontInfo.Bold
				Globals.LastFontBoldCR = FontStyle.FontInfo.Bold
				.Italic = FontStyle.FontInfo.Italics
				Globals.LastFontItalicsCR = FontStyle.FontInfo.Italics
				.Underline = If(FontStyle.FontInfo.Underline = -1, TXTextControl.FontUnderlineStyle.Single, TXTextControl.FontUnderlineStyle.None)
				Globals.LastFontUnderLineCR = FontStyle.FontInfo.Underline
				.ForeColor = FontStyle.Color
				Globals.LastFontColorCR = FontStyle.Color
				.FontName = FontStyle.FontInfo.FontName
				Globals.LastFontNameCR = FontStyle.FontInfo.FontName
				.FontSize = FontStyle.FontInfo.Size * 20
				Globals.LastFontSizeCR = FontStyle.FontInfo.Size
				.Text = lineText
			End With
			' From here on, later calls take the cached path that writes only changed attributes.
			Globals.boolLastTextCR = True
		End If
		' Callers pass False to write a fragment without counting it as a line.
		If cAddLine Then Globals.Options2.LayoutTertiary += 1
	End Sub
	Public Sub AppendFormattedText(ByVal lineText As String, ByVal FontStyle As PanelObjects.FontEntry, Optional ByVal cAddLine As Boolean = True)
		' Nothing is written while Globals.Flags.IsEnabled is true, and no counter changes.
		If Globals.Flags.IsEnabled Then Exit Sub
		' bContinuation counts consecutive writes of the resource 154864 text, and any other text
		' resets it to 0. Trace: the first repeat goes from 0 to 1 and the second from 1 to 2, and
		' the third exits here, so at most two in a row are written.
		If Trim(lineText) <> StringTable.GetResourceString(154864) Then
			Globals.Options2.bContinuation = 0
		Else
			If Globals.Options2.bContinuation = 2 Or Globals.Options2.bContinuation = -1 Then
				Exit Sub
			End If
		End If
		' Uses the same cached-versus-full styling as AppendFormattedText2, but this path leaves
		' the selection's underline as it already is.
		If Globals.boolLastTextCR Then
			With Globals.SecondaryOutputForm.textControl1.Selection
				If FontStyle.FontInfo.Bold <> Globals.LastFontBoldCR Then
					.Bold = FontStyle.FontInfo.Bold
					Globals.LastFontBoldCR = FontStyle.FontInfo.Bold
				End If
				If FontStyle.FontInfo.Italics <> Globals.LastFontItalicsCR Then
					.Italic = FontStyle.FontInfo.Italics
					Globals.LastFontItalicsCR = FontStyle.FontInfo.Italics
				End If
				If FontStyle.Color <> Globals.LastFontColorCR Then
					.ForeColor = FontStyle.Color
					Globals.LastFontColorCR = FontStyle.Color
				End If
				If FontStyle.FontInfo.FontName <> Globals.LastFontNameCR Then
					.FontName = FontStyle.FontInfo.FontName
					Globals.LastFontNameCR = FontStyle.FontInfo.FontName
				End If
				If FontStyle.FontInfo.Size <> Globals.LastFontSizeCR Then
					.FontSize = FontStyle.FontInfo.Size * 20
					Globals.LastFontSizeCR = FontStyle.FontInfo.Size
				End If
				.Text = lineText
			End With
		Else
			With Globals.SecondaryOutputForm.textControl1.Selection
				.Bold = FontStyle.FontInfo.Bold
				Globals.LastFontBoldCR = FontStyle.FontInfo.Bold
				.Italic = FontStyle.FontInfo.Italics
				Globals.LastFontItalicsCR = FontStyle.FontInfo.Italics
				.ForeColor = FontStyle.Color
				Globals.LastFontColorCR = FontStyle.Color
				.FontName = FontStyle.FontInfo.FontName
				Globals.LastFontNameCR = FontStyle.FontInfo.FontName
				.FontSize = FontStyle.FontInfo.Size * 20
				Globals.LastFontSizeCR = FontStyle.FontInfo.Size
				.Text = lineText
			End With
			Globals.boolLastTextCR = True
		End If
		' Any write clears bBlankLine, whether or not cAddLine is set.
		Globals.Options2.bBlankLine = False
		If cAddLine Then
			Globals.Options2.LayoutTertiary += 1
			' The repeat counter advances only for counted lines, so a match written with cAddLine
			' False does not move it toward the limit of 2.
			If Trim(lineText) = StringTable.GetResourceString(154864) Then
				Globals.Options2.bContinuation += 1
				If Globals.Options2.bContinuation = 0 Then
					Globals.Options2.bContinuation = 1
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Forwards to AppendFormattedText with cAddLine left at its default of True, so the line is
	''' counted.
	''' </summary>
	Public Sub AppendSimpleText(ByVal LineNumber As Long, ByVal lineText As String, ByVal LineFontStyle As PanelObjects.FontEntry)
		AppendFormattedText(lineText, LineFontStyle)
	End Sub
	''' <summary>
	''' When FirstSectionTitle and NumberSectionTitle are both 1 and IsMinorSectionTitle is 0, the
	''' title is padded before writing. Afterwards, any title with FirstSectionTitle = 1 gets a
	''' document target and a tree entry.
	''' </summary>
	Public Sub AppendSectionTitle(ByVal lineText As String, ByVal SectionName As String, ByVal LineFontStyle As PanelObjects.FontEntry, ByVal LineHeType As PanelObjects.HeType)
		Dim cSaveTime As Date
		Dim cSectionName As String
		Dim intPos As Integer
		Dim cf As System.Drawing.Font
		Dim g As System.Drawing.Graphics
		Dim MaxLen As Double
		Dim dd As Single
		If LineHeType.FirstSectionTitle = 1 And Globals.NumberSectionTitle = 1 Then
			If LineHeType.IsMinorSectionTitle = 0 Then
				g = Globals.SecondaryOutputForm.CreateGraphics
				' The measuring font takes the global font name and the entry's size, in bold.
				cf = New System.Drawing.Font(Globals.FontSettings.Font.FontName, LineFontStyle.FontInfo.Size, System.Drawing.FontStyle.Bold)
				MaxLen = DataFileUtils.ScaleYToDevice(GetColumnWidth() - 0.25)
				' Occurrences of the resource 154864 text become spaces before padding, and one is
				' added back after it, so the measured width leaves it out.
				lineText = Replace(lineText, StringTable.GetResourceString(154864), Space(1))
				' Do...Loop Until runs at least once, so even a title already wider than MaxLen
				' gets one pad string. The loop stops at the first length whose width reaches
				' MaxLen, so the result can overshoot by up to one pad's width.
				Do
					lineText = lineText + StringTable.GetResourceString(281170)
					dd = g.MeasureString(lineText, cf).Width
				Loop Until dd >= MaxLen
				' The font and Graphics are created and disposed only inside this branch.
				cf.Dispose()
				g.Dispose()
				lineText = lineText + StringTable.GetResourceString(154864)
			End If
		End If

		AppendFormattedText(lineText, LineFontStyle)
		' With a Test license and ShowDetails = 1, the title is written but no target or tree node
		' is created.
		If Globals.LicenseStatus.License = LicenseModel.myLicense.Test And Globals.ShowDetails = 1 Then Exit Sub
		cSaveTime = Date.Now()
		cSectionName = SectionName.Trim
		If LineHeType.FirstSectionTitle = 1 Then

			Dim dfield As TXTextControl.DocumentTarget
			' The target name joins resource 12507, the trimmed section name and the current time,
			' so equal section names written at different times get different target names. Name
			' holds the plain section name shown in the tree.
			dfield = New TXTextControl.DocumentTarget(StringTable.GetResourceString(12507) + cSectionName + cSaveTime)
			dfield.Name = cSectionName
			' The input position moves back one character so the target is added inside the title
			' just written, then returns so later text continues after it.
			intPos = Globals.SecondaryOutputForm.textControl1.InputPosition.TextPosition
			Globals.SecondaryOutputForm.textControl1.InputPosition = New TXTextControl.InputPosition(intPos - 1)
			Dim cTmpBolDeclaredDummy As Boolean = Globals.SecondaryOutputForm.textControl1.DocumentTargets.Add(dfield)
			Globals.SecondaryOutputForm.textControl1.InputPosition = New TXTextControl.InputPosition(intPos)
			Dim cNode As New System.Windows.Forms.TreeNode()
			cNode.Text = dfield.Name
			cNode.Name = dfield.TargetName
			' The node's Tag keeps the target's start position and its Name keeps the target name,
			' which PreviousTargets also records.
			cNode.Tag = dfield.Start
			' The node goes under the last top-level node of the target tree, which must already
			' exist, and that parent is expanded if it is not already.
			Dim TmpInt As Integer = Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).Nodes.Add(cNode)
			If Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).IsExpanded = True Then
			Else
				Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).Expand()
			End If
			' PreviousTargets grows by one per target: ReDim Preserve to the old Length makes that
			' the new upper bound, so a length of 3 becomes 4 and the name lands at index 3.
			If Globals.SecondaryOutputForm.PreviousTargets Is Nothing Then
				ReDim Globals.SecondaryOutputForm.PreviousTargets(0)
				Globals.SecondaryOutputForm.PreviousTargets(0) = dfield.TargetName()
			Else
				ReDim Preserve Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length)
				Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length - 1) = dfield.TargetName()
			End If
		End If
	End Sub
	''' <summary>
	''' Follows AppendSectionTitle, but it pads SectionTag without checking IsMinorSectionTitle and
	''' has no license exit, so a target is created whenever FirstSectionTitle is 1.
	''' </summary>
	Public Sub AppendTitledSection(ByVal LineNumber As Long, ByVal SectionTag As String, ByVal SectionName As String, ByVal LineFontStyle As PanelObjects.FontEntry, ByVal LineHeType As PanelObjects.HeType)
		Dim cSaveTime As Date
		Dim cSectionName As String
		Dim intPos As Integer
		Dim cf As System.Drawing.Font
		Dim g As System.Drawing.Graphics
		Dim MaxLen As Double
		Dim dd As Single
		If LineHeType.FirstSectionTitle = 1 And Globals.NumberSectionTitle = 1 Then
			g = Globals.SecondaryOutputForm.CreateGraphics
			cf = New System.Drawing.Font(Globals.FontSettings.Font.FontName, LineFontStyle.FontInfo.Size, System.Drawing.FontStyle.Bold)
			MaxLen = DataFileUtils.ScaleYToDevice(GetColumnWidth() - 0.25)
			SectionTag = Replace(SectionTag, StringTable.GetResourceString(154864), Space(1))
			Do
				SectionTag = SectionTag + StringTable.GetResourceString(281170)
				dd = g.MeasureString(SectionTag, cf).Width
			Loop Until dd >= MaxLen
			cf.Dispose()
			g.Dispose()
			SectionTag = SectionTag + StringTable.GetResourceString(154864)
		End If

		AppendFormattedText(SectionTag, LineFontStyle)
		cSaveTime = Date.Now()
		cSectionName = SectionName.Trim
		If LineHeType.FirstSectionTitle = 1 Then
			Dim dfield As TXTextControl.DocumentTarget
			dfield = New TXTextControl.DocumentTarget(StringTable.GetResourceString(12507) + cSectionName + cSaveTime)
			dfield.Name = cSectionName
			intPos = Globals.SecondaryOutputForm.textControl1.InputPosition.TextPosition
			Globals.SecondaryOutputForm.textControl1.InputPosition = New TXTextControl.InputPosition(intPos - 1)
			Dim cTmpBolDeclaredDummy As Boolean = Globals.SecondaryOutputForm.textControl1.DocumentTargets.Add(dfield)
			Globals.SecondaryOutputForm.textControl1.InputPosition = New TXTextControl.InputPosition(intPos)
			Dim cNode As New System.Windows.Forms.TreeNode()
			cNode.Text = dfield.Name
			cNode.Name = dfield.TargetName
			cNode.Tag = dfield.Start
			Dim TmpInt As Integer = Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).Nodes.Add(cNode)
			If Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).IsExpanded = True Then
			Else
				Globals.SecondaryOutputForm.GetTargetTree().Nodes(Globals.SecondaryOutputForm.GetTargetTree().Nodes.Count - 1).Expand()
			End If
			If Globals.SecondaryOutputForm.PreviousTargets Is Nothing Then
				ReDim Globals.SecondaryOutputForm.PreviousTargets(0)
				Globals.SecondaryOutputForm.PreviousTargets(0) = dfield.TargetName()
			Else
				ReDim Preserve Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length)
				Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length - 1) = dfield.TargetName()
			End If
		End If
	End Sub
	''' <summary>
	''' Types 0 and 1 end the value with resource 308426 and any other type with resource 308431.
	''' The WriteSection flag is True only for type 2 and above, so CRLnType 3 gives the 308431
	''' ending and True. Only bold and italic come from HeTypeNull.
	''' </summary>
	Public Sub FormatListItem(ByRef CRLnType As Integer, ByRef LineOld As Object, ByRef DateLogin As Integer, ByRef HeTypeNull As PanelObjects.HeType)
		Dim LineStr As String
		Dim LineFontStyle As PanelObjects.FontEntry
		Select Case CRLnType
			Case 0
				LineStr = FormatValue(LineOld, DateLogin) + StringTable.GetResourceString(308426)
			Case 1
				LineStr = FormatValue(LineOld, DateLogin) + StringTable.GetResourceString(308426)
			Case Else
				LineStr = FormatValue(LineOld, DateLogin) + StringTable.GetResourceString(308431)
		End Select
		LineFontStyle.FontInfo.Bold = HeTypeNull.Bold
		LineFontStyle.FontInfo.Italics = HeTypeNull.Italics
		WriteSection(LineStr, LineFontStyle, CRLnType >= 2)
	End Sub
	''' <summary>
	''' LineOld is a ByRef buffer shared across calls. Single only appends the formatted value and
	''' resource 102516 without writing, while Double and None write the buffer with
	''' WriteSectionDeferred and then clear it.
	''' </summary>
	Public Sub ProcessFormatToken(ByVal CRMerge_Split_List As MatrixPrinter.CellStyle, ByRef LineOld As String, ByRef LnObj As Object, ByRef DateLogin As Integer, ByRef HeTypeNull As PanelObjects.HeType)
		Dim LineFontStyle, LineRed As PanelObjects.FontEntry
		Select Case CRMerge_Split_List
			Case MatrixPrinter.CellStyle.Single
				LineOld = LineOld + FormatValue(LnObj, DateLogin) + StringTable.GetResourceString(102516)
				Exit Select
			Case MatrixPrinter.CellStyle.Double
				LineFontStyle.FontInfo.Bold = HeTypeNull.Bold
				LineFontStyle.FontInfo.Italics = HeTypeNull.Italics
				LineFontStyle.FontInfo.Underline = HeTypeNull.Underline
				' An unset HeType color, equal to the default Color, falls back to
				' Globals.MyWordColor read as an ARGB value.
				LineFontStyle.Color = If(HeTypeNull.Color = Nothing, System.Drawing.Color.FromArgb(Globals.MyWordColor), HeTypeNull.Color)
				LineOld = LineOld + FormatValue(LnObj, DateLogin) + StringTable.GetResourceString(308431)
				WriteSectionDeferred(LineOld, LineFontStyle, True)
				' After writing, the underline cache and the selection's underline are both reset
				' to none, so the next write does not inherit the underline and the cache stays in
				' step with the control.
				Globals.LastFontUnderLineCR = 0
				LineFontStyle.FontInfo.Underline = 0
				Globals.SecondaryOutputForm.textControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.None
				LineOld = ""
				Exit Select
			Case MatrixPrinter.CellStyle.None
				LineRed.FontInfo.Bold = HeTypeNull.Bold
				LineRed.FontInfo.Italics = HeTypeNull.Italics
				LineRed.FontInfo.Underline = HeTypeNull.Underline
				LineRed.Color = If(HeTypeNull.Color = Nothing, System.Drawing.Color.FromArgb(Globals.MyWordColor), HeTypeNull.Color)

				' Writes the value without the 308431 ending and with False. It then writes
				' resource 102516 as a separate fragment after LineRed's underline is set to 0.
				LineOld = LineOld + FormatValue(LnObj, DateLogin)
				WriteSectionDeferred(LineOld, LineRed, False)
				Globals.LastFontUnderLineCR = 0
				LineRed.FontInfo.Underline = 0
				Globals.SecondaryOutputForm.textControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.None
				WriteSectionDeferred(StringTable.GetResourceString(102516), LineRed, False)
				LineOld = ""
				Exit Select
		End Select
	End Sub
End Module
