' Creates the output windows (the editor or secondary form, the main form and numbered extra
' forms) and sets up their TX Text Control pages from global paper, orientation and view settings.
' Each new form is started and then passed to AdjustPageText, which calls ApplyPageSetup for page
' size and margins and then SetMarginRatios to store width and height divisors on the form.
' ResetDocument and EnableEditing bracket a processing run: the first disables both forms, clears
' the editor depending on continuation state and suspends its layout, and the second re-enables
' them and shows the result. Smaller helpers set orientation, bold and underline flags, measure
' text and append section entries.
Imports TXTextControl

Partial Module ArgumentBridge 'PASS OUTPUT
   Private _cachedStrings() As String

   Friend Const MaxRulerWidth As Integer = 375
   Friend Const RulerRowCount As Integer = 3

   ' ************************************************************************************************

   Sub InitializeOutputs()

      ' The editor output is created before the main output, so Globals.EditorForm and
      ' SecondaryOutputForm are set before the main form exists.
      CreateEditorOutput()
      CreateMainOutput()

   End Sub

   ' ************************************************************************************************

   Sub CreateMainOutput()

      ' The main form uses index 0 and is started before AdjustPageText, which reads its
      ' textControl1 and ViewMode.
      Globals.MainOutputForm = New Pass2023.OutputFrm(ActivityLog.OutputKind.Primary, 0)
      Globals.MainOutputForm.StartOutputFrm()
      AdjustPageText(Globals.MainOutputForm)

   End Sub

   ' ************************************************************************************************

   Sub CreateEditorOutput()

      Globals.SecondaryOutputForm = New Pass2023.OutputFrm(ActivityLog.OutputKind.Secondary, 0)
      ' EditorForm and SecondaryOutputForm point to the same form object, so the identity test in
      ' AdjustPageText matches this form.
      Globals.EditorForm = Globals.SecondaryOutputForm
      Globals.SecondaryOutputForm.StartOutputFrm()
      ' Because this is SecondaryOutputForm, AdjustPageText also recalculates the shared Options2
      ' height and character scale here.
      AdjustPageText(Globals.SecondaryOutputForm)

   End Sub

   ' ************************************************************************************************

   Function AddOutputFrame(ByVal OpenFileFlag As Boolean) As Integer
      '
      Dim Index As New Integer
      '
      Dim FormNewFoundFlag As New Boolean

      'Find next file index
      Dim FileOpenedFlag As New Boolean
      FileOpenedFlag = False
      FormNewFoundFlag = True
      ' Slots are searched from 1 upward and the first empty one is taken. Slot 0 is never used
      ' for extra forms.
      For Slot As Integer = 1 To Globals.MultipleOutputCount
         If Globals.OutputForms(Slot) Is Nothing Then
            Index = Slot
            FormNewFoundFlag = False
            Exit For
         End If
      Next Slot

      ' When every slot is in use, only a warning is shown and Index keeps its default of 0.
      If FormNewFoundFlag Then
         Dim Msg As MsgBoxResult = MsgBox(StringTable.GetResourceString(306947), MsgBoxStyle.Exclamation, StringTable.GetResourceString(307183))
      Else
         Globals.OutputForms(Index) = New Pass2023.OutputFrm(ActivityLog.OutputKind.Multiple, Index)

         With Globals.OutputForms(Index)
            .StartOutputFrm()       'start form in initialized mode
            .ProcNotRunning = True

            If OpenFileFlag Then
               ' FileOpen("") reports whether a file was opened. If not, the new form is hidden,
               ' closed and disposed rather than shown, and Index is still returned.
               FileOpenedFlag = .FileOpen("")
               If FileOpenedFlag Then
                  .ShowOutputFrm()
                  AdjustPageText(Globals.OutputForms(Index))
               Else
                  .Hide()
                  .Close()
                  .Dispose()
               End If
            Else
               .ShowOutputFrm()
               AdjustPageText(Globals.OutputForms(Index))
            End If
         End With
      End If

      ' Returns the slot that was filled, or 0 when no slot was free.
      Return Index

   End Function

   ' ************************************************************************************************

   Sub SetMarginRatios(ByVal viewmode As Integer, ByRef WidthDivide As Double, ByRef HeightDivide As Double)
      '
      If viewmode = 0 Then
         ' In view mode 0 both divisors are scaled by CharsPerInch. For example, A4 portrait at 10
         ' chars per inch gives WidthDivide 0.97 and HeightDivide 1.26307. Any paper size other
         ' than Second and Third takes the Case Else values.
         Select Case Globals.PaperSize
            Case AlignmentMode.Second    'A4
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.097 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.126307 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.130739 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.091544 * Globals.ScaleSettings.CharsPerInch
               End If
            Case AlignmentMode.Third   'legal 8.5 x 14
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.1 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.151136 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.15644 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.09375 * Globals.ScaleSettings.CharsPerInch
               End If
            Case Else
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.1 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.12 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.122917 * Globals.ScaleSettings.CharsPerInch
                  HeightDivide = 0.1 * Globals.ScaleSettings.CharsPerInch
               End If
         End Select
      Else
         ' In other view modes only WidthDivide is set, and HeightDivide keeps whatever value the
         ' caller passed in by reference.
         Select Case Globals.PaperSize
            Case AlignmentMode.Second    'A4
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.083 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.117 * Globals.ScaleSettings.CharsPerInch
               End If
            Case AlignmentMode.Third   'legal 8.5 x 14
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.086 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.14 * Globals.ScaleSettings.CharsPerInch
               End If
            Case Else
               If Globals.PageOrientation = Orientation.Default Then
                  WidthDivide = 0.086 * Globals.ScaleSettings.CharsPerInch
               Else
                  WidthDivide = 0.11 * Globals.ScaleSettings.CharsPerInch
               End If

         End Select
      End If
   End Sub

   ' ************************************************************************************************

   Public Sub AdjustPageText(ByRef SelectedFrm As Pass2023.OutputFrm)
      '
      With SelectedFrm
         ' The page setup with the narrow left and right margins is applied first, so the PageSize
         ' and PageMargins read below already reflect the current settings.
         ApplyPageSetup(.textControl1, True)
      End With

      Dim FontArray As PlotStructures.FontType
      With SelectedFrm.textControl1
         ' Only the secondary (editor) form updates the shared Options2 height and scale. Other
         ' forms only get their divisors.
         If SelectedFrm Is Globals.SecondaryOutputForm Then
            If Globals.ViewModeSetting = 0 Then
               Globals.Options2.Height = 21474836
               Globals.Options2.CharScale = 0
            Else
               'get screen width
               Dim PageSize As Double
               If Globals.PageOrientation = Orientation.Default Then
                  ' The printable length is the page dimension minus the top and bottom margins,
                  ' divided by 100. For example, letter portrait with a top margin of 30 gives
                  ' (1100-30-50)/100 = 10.2.
                  PageSize = (.PageSize.Height - .PageMargins.Top - .PageMargins.Bottom) / 100
               Else
                  PageSize = (.PageSize.Width - .PageMargins.Top - .PageMargins.Bottom) / 100
               End If

               PlotSerializer.GetFont(Globals.PrintSettings, FontArray)
               Dim Fnt As New System.Drawing.Font(FontArray.FontName, CSng(FontArray.Size), Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point)

               ' The scale is the reciprocal of the font height converted by UnscaleXFromDevice,
               ' and it is reduced for larger fonts. A 12-point font multiplies it by 11/12 and an
               ' 18-point font by 16/18, while sizes below 11 are left unchanged.
               Globals.Options2.CharScale = 1 / DataFileUtils.UnscaleXFromDevice(Fnt.Height)
               If 11 <= Fnt.Size And Fnt.Size <= 15 Then
                  Globals.Options2.CharScale = Globals.Options2.CharScale * ((Fnt.Size - 1) / Fnt.Size)
               ElseIf 16 <= Fnt.Size And Fnt.Size <= 20 Then
                  Globals.Options2.CharScale = Globals.Options2.CharScale * ((Fnt.Size - 2) / Fnt.Size)
               ElseIf 21 <= Fnt.Size And Fnt.Size <= 25 Then
                  Globals.Options2.CharScale = Globals.Options2.CharScale * ((Fnt.Size - 3) / Fnt.Size)
               ElseIf 26 <= Fnt.Size Then
                  Globals.Options2.CharScale = Globals.Options2.CharScale * ((Fnt.Size - 4) / Fnt.Size)
               End If
               Fnt.Dispose()
               ' CInt rounds the result to the nearest even integer on ties. For example, a length
               ' of 10.2 with a scale of 5 gives 51 - 1 = 50.
               Globals.Options2.Height = CInt(PageSize * Globals.Options2.CharScale - 1)
            End If
            ' Both settings are zeroed for the editor form in either view mode.
            Globals.Options2.LayoutTertiary = 0
            Globals.Options2.Margin = 0
         End If

         ' Every form, not only the editor, gets its divisors from its own ViewMode, written back
         ' through the ByRef properties.
         SetMarginRatios(CInt(SelectedFrm.ViewMode), SelectedFrm.WidthDivide, SelectedFrm.HeightDivide)

         ' Page fit is reapplied only once after a format change, and then the flag is cleared.
         If SelectedFrm.PageFormatChanged Then
            SelectedFrm.SetPageFitState(SelectedFrm.PageFit, True)
            SelectedFrm.PageFormatChanged = False
         End If

      End With

   End Sub

   ' ************************************************************************************************

   Public Sub ApplyPrintingLayout(ByRef SelectedFrm As Pass2023.PrintingFrm)
      '
      With SelectedFrm
         ' Printing uses the fixed 50-unit margins on all four sides instead of the editor
         ' margins.
         ApplyPageSetup(.textControl1, False)
      End With
      SetMarginRatios(SelectedFrm.Viewmode, SelectedFrm.WidthDivide, SelectedFrm.HeightDivide)

   End Sub

   ' ************************************************************************************************

   Sub ApplyPageSetup(ByRef tc As TextControl, Optional ByVal UseLeftRightMargins As Boolean = True)
      With tc
         Select Case Globals.PaperSize
            Case AlignmentMode.Second    'A4
               ' Sizes are in hundredths of an inch: A4 is 830 by 1170, legal is 8.5 by 14, and
               ' any other setting falls back to 8.5 by 11.
               .PageSize = New PageSize(830, 1170)
            Case AlignmentMode.Third   'legal 8.5 x 14
               .PageSize = New PageSize(850, 1400)
            Case Else
               .PageSize = New PageSize(850, 1100)
         End Select

         ' Only the Alternate orientation makes the page landscape.
         If Globals.PageOrientation = Orientation.Alternate Then
            .Landscape = True
         Else
            .Landscape = False
         End If

         If UseLeftRightMargins Then
            .PageMargins.Left = 75
            .PageMargins.Right = 10
            .PageMargins.Bottom = 50
            ' The top margin stays at 50 when no input, sum-check or output data is included, or
            ' in view mode 0. Otherwise it shrinks to 30.
            If (Globals.OptIncludeInputData = 0 And Globals.OptIncludeSumChecks = 0 And Globals.OptIncludeOutputData = 0) Or Globals.ViewModeSetting = 0 Then
               .PageMargins.Top = 50
            Else
               .PageMargins.Top = 30
            End If
         Else
            ' A new margins object replaces all four margins at once.
            .PageMargins = New PageMargins(50, 50, 50, 50)
         End If
      End With

   End Sub

   ' ************************************************************************************************

   Sub ResetDocument(ByRef htp As PanelObjects.HeType)
      '
      Globals.SecondaryOutputForm.ProcNotRunning = False
      ' Clearing ProcNotRunning on both forms marks processing as under way, and EnableEditing
      ' sets it back.
      Globals.MainOutputForm.ProcNotRunning = False

      ' Undo is turned off while the document is rebuilt and turned back on near the end of
      ' EnableEditing.
      Globals.SecondaryOutputForm.textControl1.AllowUndo = False
      CType(Globals.SecondaryOutputForm.GetStatusLabel(), Control).Visible = False
      Globals.SecondaryOutputForm.GetBookmarkTree().Visible = False

      ' In mode 0 the editor is cleared on every run. In continuation mode it is cleared only at
      ' stage 1, which then moves to stage 2, so later continuation passes keep the existing
      ' content.
      If Globals.ContinuationState.Mode = 0 Then
         Globals.SecondaryOutputForm.textControl1.ResetContents()
         Globals.SecondaryOutputForm.GetBookmarkTree().Nodes.Clear()           'Clear the Bookmarks
         Globals.SecondaryOutputForm.textControl1.SendToBack()
         ' The bookmark panel fills the form while the text control is behind it, and
         ' EnableEditing brings the text control back to the front.
         CType(Globals.SecondaryOutputForm.GetBookmarkPanel(), Control).Dock = DockStyle.Fill  'Full screen size
      ElseIf Globals.ContinuationState.Stage = 1 Then
         Globals.SecondaryOutputForm.textControl1.ResetContents()
         Globals.SecondaryOutputForm.GetBookmarkTree().Nodes.Clear()
         Globals.SecondaryOutputForm.textControl1.SendToBack()
         CType(Globals.SecondaryOutputForm.GetBookmarkPanel(), Control).Dock = DockStyle.Fill
         Globals.ContinuationState.Stage = 2
      End If

      With htp
         ' Title counters restart at 1 and the outline level at -1 for the new document.
         .FirstTopTitle = 1
         .FirstSectionTitle = 1
      End With

      Globals.Options2.OutlineLevel = -1

      ' Both forms stay disabled until EnableEditing runs with Flags.IsEnabled false.
      Globals.SecondaryOutputForm.Enabled = False
      Globals.MainOutputForm.Enabled = False

      ' This is paired with ResumeLayout in EnableEditing.
      Globals.SecondaryOutputForm.textControl1.SuspendLayout()

      Globals.OutputShown = False
      Globals.SumCheckBox = False

      'save the current date and time
      Globals.RunDate = Date.Now().ToString

      If Not Globals.Flags.IsEnabled Then
         ' The status message is shown only for the Tertiary edition when the flags are not
         ' enabled.
         If KeyValidator.GetEdition(0) = KeyValidator.Edition.Tertiary Then
            Logger.ShowStaticMessage(StringTable.GetResourceString(307240), Globals.LicenseStatus)
         End If
      End If

      ApplyPageStyle(4, 0)

   End Sub

   ' ************************************************************************************************
   Sub EnableEditing(Optional ByVal ShowFlag As Boolean = True)
      ' When Flags.IsEnabled is set, only OutputShown changes. The forms stay disabled, layout
      ' stays suspended and undo stays off.
      If Globals.Flags.IsEnabled Then
         Globals.OutputShown = True
      Else
         Globals.SecondaryOutputForm.Enabled = True
         Globals.MainOutputForm.Enabled = True
         CType(Globals.SecondaryOutputForm.GetStatusLabel(), Control).Visible = True
         Globals.SecondaryOutputForm.GetBookmarkTree().Visible = True

         Globals.SecondaryOutputForm.ProcNotRunning = True
         Globals.MainOutputForm.ProcNotRunning = True
         Globals.SecondaryOutputForm.textControl1.ResumeLayout()

         Globals.SecondaryOutputForm.textControl1.BringToFront()   'put textbox in front of TreeView

         Dim Juk As Boolean = Globals.SecondaryOutputForm.textControl1.Focus

         'show position on status bar
         'set the inputposition to the beginning of the first page
         If Globals.ContinuationState.Mode = 0 Then
            ' The caret moves to the document start only in mode 0, so a continuation run keeps
            ' its current position.
            Globals.SecondaryOutputForm.textControl1.InputPosition = New TXTextControl.InputPosition(0)
         End If
         ' The status text is built from two resource strings around the current page and the
         ' total page count.
         CType(Globals.SecondaryOutputForm.GetStatusLabel(), Label).Text = StringTable.GetResourceString(152922) & CStr(Globals.SecondaryOutputForm.textControl1.InputPosition.Page) & StringTable.GetResourceString(152935) & CStr(Globals.SecondaryOutputForm.textControl1.Pages)

         'refresh the window
         Application.DoEvents()

         If Globals.AutoOpenFlag Then
            ' The automatic reopen happens before undo is re-enabled.
            Globals.SecondaryOutputForm.ReopenFile(ActivityLog.OutputKind.Primary)
         End If

         Globals.SecondaryOutputForm.textControl1.AllowUndo = True

         'show the output form control
         If ShowFlag Then
            ' The form is shown only when ShowFlag is set and the program is not in batch mode.
            If Not Globals.BatchMode Then
               Globals.SecondaryOutputForm.ShowOutputFrm()
            End If
         End If

         'Show problem description

         My.Forms.InformationFrm.ShowInfoFrm(Globals.SecondaryOutputForm)

         ' OutputShown is set last, after the information form has been shown.
         Globals.OutputShown = True


      End If
   End Sub

   ' ************************************************************************************************

   Sub UpdateOrientation(Optional ByVal Mode As Integer = 0)
      ' With the None setting, orientation is taken from the screen at index Mode when Mode is
      ' nonzero and within ScreenCount, and otherwise falls back to Default. A setting not listed
      ' here leaves PageOrientation unchanged.
      Select Case Globals.OrientationSetting
         Case BorderStyle2.None
            If Mode <> 0 And Mode <= Globals.ScreenCount Then
               Globals.PageOrientation = Globals.Screens(Mode).PageOrientation
            Else
               Globals.PageOrientation = Orientation.Default
            End If
         Case BorderStyle2.First
            Globals.PageOrientation = Orientation.Default
         Case BorderStyle2.Second
            Globals.PageOrientation = Orientation.Alternate
      End Select
   End Sub

   ' ************************************************************************************************

   Sub ApplyTextStyles(ByRef htp As PanelObjects.HeType, ByRef BoldSetting As Integer, ByRef UnderlineSetting As Integer)
      ' A setting of 1 stores -1 (Visual Basic True) and 0 stores 0. Any other value leaves the
      ' existing flag untouched, and the same holds for underline.
      Select Case BoldSetting
         Case 0
            htp.Bold = 0
         Case 1
            htp.Bold = -1
      End Select
      Select Case UnderlineSetting
         Case 0
            htp.Underline = 0
         Case 1
            htp.Underline = -1
      End Select
   End Sub

   ' ************************************************************************************************

   Function MeasureTextWidth(ByRef TextValue As String) As Integer
      ' Len treats Nothing as length 0, so both empty and Nothing return 0 without creating a
      ' Graphics object.
      If Len(TextValue) > 0 Then
         Dim Gr As System.Drawing.Graphics = Globals.SecondaryOutputForm.CreateGraphics()
         ' The width is measured with the editor's text control font on the editor form's surface,
         ' multiplied by 11 and rounded to an integer.
         MeasureTextWidth = CInt(Gr.MeasureString(TextValue, Globals.SecondaryOutputForm.textControl1.Font).Width * 11)
         Gr.Dispose()
      Else
         MeasureTextWidth = 0
      End If
   End Function

   ' ************************************************************************************************

   Sub ReadSectionLists(ByRef Id As Integer, ByRef SectionId As Integer, ByRef SectionList() As PanelObjects.SectionListType, ByRef SectionNames() As String)
   End Sub

   ' ************************************************************************************************

   Sub AddSectionEntry(ByRef ID As Integer, ByRef SectionID As Integer, ByRef SectionCount As Integer, ByRef SectionList() As PanelObjects.SectionListType)
      '
      DataFileUtils.HandleExpiredTrial()

      ' The count is incremented before the resize, so entries occupy indices 1 through
      ' SectionCount. For example, a count of 0 becomes 1, the array's upper bound becomes 1 and
      ' the entry goes into index 1.
      SectionCount += 1  'go to the next one

      ' ReDim Preserve keeps the existing entries while growing the array by one element per call.
      ReDim Preserve SectionList(SectionCount)

      SectionList(SectionCount).Id = ID
      SectionList(SectionCount).SectionId = SectionID

   End Sub

   ' ************************************************************************************************

End Module
