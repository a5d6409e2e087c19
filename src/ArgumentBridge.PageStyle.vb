Imports RENLEVO
Imports TXTextControl

Partial Module ArgumentBridge

    Public Function GetColumnWidth() As Double
        ' Stays 0 when the orientation and alignment match none of the cases below.
        Dim fontsize As Double
        Select Case Globals.CurrentOrientation
            Case Is = Orientation.[Default]
                Select Case Globals.CurrentAlignment
                    Case Is = AlignmentMode.Second
                        fontsize = 7.3
                    Case Is = AlignmentMode.First, AlignmentMode.Third
                        fontsize = 7.5
                End Select
            Case Is = Orientation.Alternate
                Select Case Globals.CurrentAlignment
                    Case AlignmentMode.Second
                        fontsize = 10.7
                    Case Is = AlignmentMode.First
                        fontsize = 10
                    Case Is = AlignmentMode.Third
                        fontsize = 13
                End Select
        End Select

        '' FOR TESTING IN TEST MODE
        If Globals.LicenseStatus.LicenseKind = LicenseModel.myLicense.Test Then
            If Globals.ShowDetails = 1 Then
                ' In test mode with details shown, this replaces the layout-based size.
                fontsize = 6.85
            End If
        End If

        Return fontsize
    End Function

    Public Sub AdjustIndentOffset(ByRef arg As Single)
        If Globals.LicenseStatus.LicenseKind = LicenseModel.myLicense.Test Then
            If Globals.ShowDetails = 1 Then
                ' A twip is 1/1440 inch, so 3/16 inch adds 270 twips.
                arg = arg + MatrixPrinter.InchesToTwips(3 / 16)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set font configuration during text automation
    ''' 0:    Set font size of Latin script text, depending on the page layout
    ''' 1:    Set font size of non latin automated text
    ''' 2:    Set font size of superscript automated text
    ''' 3:    Reset font size
    ''' 4:    Set bibliography indents
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <param name="pageIndex"></param>
    ''' <remarks></remarks>
    Public Sub ApplyPageStyle(ByVal mode As Integer, Optional pageIndex As Integer = 0)
        If Globals.LicenseStatus.LicenseKind = LicenseModel.myLicense.Test Then
            If Globals.ShowDetails = 1 Then

                Select Case mode

                    Case 0  ''' Entering Latin text automation
                        ' Modes 2 and 3 read this saved size, so mode 0 must run first.
                        Globals.SavedFontSize = Globals.FontSettings.Font.Size
                        ''Font depends on layout
                        If Globals.PageLayouts(pageIndex).PageOrientation = ArgumentBridge.Orientation.[Default] Then
                            Globals.FontSettings.Font.Size = 9
                        Else
                            Globals.FontSettings.Font.Size = 7
                        End If

                        '' Recalculate line width
                        Globals.LineWidth = PlotSerializer.MeasureLineWidth(Globals.FontSettings)
                        '' Save current state
                        Globals.SavedOrientation = Globals.CurrentOrientation
                        Globals.CurrentOrientation = Orientation.[Default]
                        Globals.SavedColumnOffset = Globals.ColumnOffset
                        ' The orientation and column offset are restored in mode 3 from the values
                        ' saved here.
                        Globals.ColumnOffset = 0
                    Case 1  ''' Entering Non-Latin script text automation
                        Globals.FontSettings.Font.Size = 9

                        '' Recalculate line width
                        Globals.LineWidth = PlotSerializer.MeasureLineWidth(Globals.FontSettings)
                    Case 2  ''' Entering Superscript script text automation
                        Globals.FontSettings.Font.Size = MathHelper.MinOf(9, Globals.SavedFontSize)

                        '' Recalculate line width
                        Globals.LineWidth = PlotSerializer.MeasureLineWidth(Globals.FontSettings)

                    Case 3  ''' Finished Text Automation
                        'Reset to current text size
                        Globals.FontSettings.Font.Size = Globals.SavedFontSize

                        '' Recalculate line width
                        Globals.LineWidth = PlotSerializer.MeasureLineWidth(Globals.FontSettings)

                        '' Restore saved state
                        Globals.CurrentOrientation = Globals.SavedOrientation
                        Globals.ColumnOffset = Globals.SavedColumnOffset
                    Case 4                        ' ''' Import bibliography start
                        Globals.SecondaryOutputForm.textControl1.ParagraphFormat.LeftIndent = MatrixPrinter.InchesToTwips(3 / 16)
                        ' The negative hanging indent starts the first line at the margin and
                        ' indents the continuation lines.
                        Globals.SecondaryOutputForm.textControl1.ParagraphFormat.HangingIndent = -Globals.SecondaryOutputForm.textControl1.ParagraphFormat.LeftIndent
                End Select

            Else
                ' With details hidden, only the bibliography indents are cleared, and other modes
                ' do nothing.
                Select Case mode
                    Case 4
                        Globals.SecondaryOutputForm.textControl1.ParagraphFormat.HangingIndent = 0
                        Globals.SecondaryOutputForm.textControl1.ParagraphFormat.LeftIndent = 0
                End Select
            End If
        End If
    End Sub

    Public Sub ResetPageTitle(ByRef title As PanelObjects.PageTitleType)
        Dim xPageTitleTypeORIG As PanelObjects.PageTitleType
        ' Assigns the default value of PageTitleType to the caller's variable.
        title = xPageTitleTypeORIG
    End Sub


    ''' <summary>
    ''' Estimate whether text of the given length fits into a table cell
    ''' Pars: text length, table column to use for the estimation
    ''' </summary>
    ''' <param name="textLength"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NeedsPageBreak(ByVal textLength As Integer, ByVal column As Integer) As Integer
        ' Any column other than 0 or 1 returns 0.
        Dim ret As Integer = 0

        Select Case column
            Case 0
                If Globals.Options2.LayoutTertiary <= 2 Then ret = 1
                If (Globals.Options2.Height - Globals.Options2.LayoutTertiary) < textLength Then
                    ' Column 0 asks for a break only when the text overflows the remaining space
                    ' and under 60% of the height is left. For example, with Height 100 and
                    ' LayoutTertiary 50, 50 is left, so any text longer than 50 returns 1.
                    If (Globals.Options2.Height - Globals.Options2.LayoutTertiary) < Globals.Options2.Height * 0.6 Then
                        ret = 1
                    End If
                End If
            Case 1
                If Globals.Options2.LayoutTertiary <= 2 Then ret = 1
                ' Column 1 asks for a break when the text overflows, or when over 90% of the
                ' height is already used even if the text would fit.
                If Globals.Options2.LayoutTertiary + textLength > Globals.Options2.Height Then
                    ret = 1
                ElseIf Globals.Options2.LayoutTertiary / Globals.Options2.Height > 0.9 Then
                    ret = 1
                End If
        End Select

        ' NoFit overrides every check above, so the result is 0 whatever the layout.
        If Globals.Options2.NoFit = True Then
            ret = 0
        End If

        Return ret
    End Function


End Module
