' Places a run of plot image files into the output as picture paragraphs and builds the tab rulers
' used to line them up. WriteRulerParagraphs, reached directly or through LayoutRulers, sizes the
' first image with ComputeImageScale to get a per-row line height, writes the heading material,
' then calls RenderPicture once per file, with one, two, three or four pictures per row depending
' on PictureSizeFlag. Rows are tracked in the shared counter Globals.Options2.LayoutTertiary.
' RenderPicture advances it at each row end, and it is compared against Globals.Options2.Height to
' decide when BuildHeaderRuler runs again. The BuildRulerTabs routines turn column widths into
' cumulative tab positions, and the SetRulerTabs family fills a ruler with 14 slots of positions
' and styles.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Partial Module ArgumentBridge
	
	''' <summary>
	''' Does nothing when LineNumber is 0 or less. LineNumber is the count of images, read from
	''' rWmfName(1) through rWmfName(LineNumber), so that array must start at 1 and hold at least
	''' that many entries. Only the first image's scaled height sets PictureLines, so later images
	''' of a different height still advance the layout by that same amount.
	''' </summary>
	Public Sub WriteRulerParagraphs(ByRef LineNumber As Integer, ByRef FileName As String, ByRef BottomDepth As Integer, ByRef LftMar As Integer, ByRef PlotRuler As Integer, ByRef rWmfName() As String, ByRef n1 As Integer, ByRef n2() As String, ByRef Ruler() As PanelObjects.RulerType, ByRef SectionList() As PanelObjects.SectionListType, ByRef M As PanelObjects.HeType)
		Dim ColumnCount As Integer
		Dim PlotIndex As Integer

		If LineNumber > 0 Then
			ApplyPageStyle(1, (0))
			M.WmfName = rWmfName(1)
			ComputeImageScale(M, LineNumber)
			' Row height in lines is rounded up, with 4 spare lines added: a picture 2.5 high at 6
			' lines per inch gives Ceiling(15) + 4 = 19.
			Globals.Options2.PictureLines = CInt(System.Math.Ceiling(M.PictureHeight * Globals.Options2.LinesPerInch) + 4)

			' The title ruler is taken from Ruler(1) only while its Style array is still
			' unallocated; a ruler that has passed through ResetRuler already has one and is left
			' as is.
			If M.TitleRuler.Style Is Nothing Then
				ApplyTabStops(Ruler(1), M)
				M.TitleRuler = Ruler(1)
			End If

			BuildHeaderRuler(M, 0)


			' Ruler(PlotRuler) is applied here and again after every picture, so each picture
			' paragraph starts from the same tab stops.
			ApplyTabStops(Ruler(PlotRuler), M)
			ApplyTextStyles(M, 1, 1)
			If Not Globals.Options2.SkipDesign Then
				DesignModel.WriteDesign(M)
			End If
			WriteTitle(FileName, FileName, 0, M)
			WriteFittedText(ParagraphStyles.Level1, 0.0R, M, 0)
			AddSectionEntry(LftMar, BottomDepth, n1, SectionList)
			ApplyTextStyles(M, 0, 0)

			' BeforeTab and AfterLF decide, per picture, whether a tab goes before it and whether
			' it closes its row; each branch fixes how many pictures share a row.
			Select Case M.PictureSizeFlag
				' Three per row: the counter runs 1, 2, 3 and resets. With five images, images 3
				' and 5 close rows, because the last image is always forced to close its row.
				Case 3, 13
					ColumnCount = 0
					For PlotIndex = 1 To LineNumber
						ColumnCount = ColumnCount + 1
						Select Case ColumnCount
							Case 1
								M.BeforeTab = 0
								M.AfterLF = 0
							Case 2
								M.BeforeTab = 1
								M.AfterLF = 0
							Case Else
								M.BeforeTab = 1
								M.AfterLF = 1
								ColumnCount = 0
						End Select
						If PlotIndex = LineNumber Then
							M.AfterLF = 1
						End If
						'Center Picture
						M.WmfName = rWmfName(PlotIndex)
						' RenderPicture receives LineNumber as h, so ComputeImageScale uses the
						' smaller multi-picture box whenever there is more than one image.
						RenderPicture(M, LineNumber)
						ApplyTabStops(Ruler(PlotRuler), M)
						' Checked only after a row closes and before the last picture: if another
						' row would push the counter past Height, the header ruler is rebuilt
						' before the next picture.
						If M.AfterLF = 1 And PlotIndex < LineNumber Then
							If (Globals.Options2.LayoutTertiary + Globals.Options2.PictureLines) > Globals.Options2.Height Then
								BuildHeaderRuler(M, 0)
							End If
						End If
					Next PlotIndex
				Case 4, 14
					' These starting values are overwritten on the first pass, where the counter
					' is 1; rows hold four pictures and close at a count of 4.
					M.BeforeTab = 0
					M.AfterLF = 1
					ColumnCount = 0
					For PlotIndex = 1 To LineNumber
						ColumnCount = ColumnCount + 1
						Select Case ColumnCount
							Case 1
								M.BeforeTab = 0
								M.AfterLF = 0
							Case 2, 3
								M.BeforeTab = 1
								M.AfterLF = 0
							Case Else
								M.BeforeTab = 1
								M.AfterLF = 1
								ColumnCount = 0
						End Select
						If PlotIndex = LineNumber Then
							M.AfterLF = 1
						End If
						'Center Picture
						M.WmfName = rWmfName(PlotIndex)
						RenderPicture(M, LineNumber)
						ApplyTabStops(Ruler(PlotRuler), M)
						If M.AfterLF = 1 And PlotIndex < LineNumber Then
							If (Globals.Options2.LayoutTertiary + Globals.Options2.PictureLines) > Globals.Options2.Height Then
								BuildHeaderRuler(M, 0)
							End If
						End If
					Next PlotIndex
				' One picture per row: AfterLF stays 1, so every picture closes its row and adds
				' PictureLines.
				Case 1, 2, 5, 6, 8, 9, 11, 17, 18, 20, 21
					M.BeforeTab = 0
					M.AfterLF = 1
					For PlotIndex = 1 To LineNumber
						'Center Picture
						M.WmfName = rWmfName(PlotIndex)
						RenderPicture(M, LineNumber)
						ApplyTabStops(Ruler(PlotRuler), M)
						If M.AfterLF = 1 And PlotIndex < LineNumber Then
							If (Globals.Options2.LayoutTertiary + Globals.Options2.PictureLines) > Globals.Options2.Height Then
								BuildHeaderRuler(M, 0)
							End If
						End If
					Next PlotIndex
				' Two per row by toggling: starting from 1 and 1, the first picture flips both to
				' 0 (no tab, row open), the second flips them back to 1 (tab, row closed), and so
				' on.
				Case Else
					M.BeforeTab = 1
					M.AfterLF = 1
					For PlotIndex = 1 To LineNumber
						If M.BeforeTab = 0 Then
							M.BeforeTab = 1
						Else
							M.BeforeTab = 0
						End If

						If M.AfterLF = 0 Then
							M.AfterLF = 1
						Else
							M.AfterLF = 0
						End If
						If PlotIndex = LineNumber Then
							M.AfterLF = 1
						End If

						'Center Picture
						M.WmfName = rWmfName(PlotIndex)
						RenderPicture(M, LineNumber)
						ApplyTabStops(Ruler(PlotRuler), M)
						If M.AfterLF = 1 And PlotIndex < LineNumber Then
							If (Globals.Options2.LayoutTertiary + Globals.Options2.PictureLines) > Globals.Options2.Height Then
								BuildHeaderRuler(M, 0)
							End If
						End If
					Next PlotIndex
			End Select
			' A trailing blank line is written only when at least 2 more lines fit under Height.
			If (Globals.Options2.LayoutTertiary + 2) < Globals.Options2.Height Then
				WriteEmptyLine(M)
			End If
		End If
	End Sub
	''' <summary>
	''' Runs the picture layout for pp's files with fixed values: SubDirectory is passed as the file
	''' name used for the title, 4 and 4 for depth and margin, and Ruler(1) as the plot ruler.
	''' Nothing is written when NumPlots is 0.
	''' </summary>
	Public Sub LayoutRulers(ByRef pp As PanelObjects.PassPlotType, ByRef Ruler() As PanelObjects.RulerType, ByRef M As PanelObjects.HeType, Optional ByVal SubDirectory As String = "Plots")
		Dim N2() As String
		Dim n1 As Integer

		If pp.NumPlots > 0 Then
			ApplyPageStyle(1, (0))

			' Fresh one-slot arrays are made on every call, so anything AddSectionEntry puts in
			' SectionList is not returned to this method's caller.
			ReDim N2(0)
			Dim SectionList(0) As PanelObjects.SectionListType
			WriteRulerParagraphs(pp.NumPlots, SubDirectory, 4, 4, 1, pp.FileNames, n1, N2, Ruler, SectionList, M)
		End If
	End Sub
	''' <summary>
	''' Reads the pixel size of the file named in M.WmfName, converts it with UnscaleXFromDevice,
	''' and sets DisplayRatio, PictureHeight and PictureWidth so the picture fits a display box
	''' without ever being enlarged. h only matters for choosing the smaller box below.
	''' </summary>
	Public Sub ComputeImageScale(ByRef M As PanelObjects.HeType, ByVal h As Integer)
		'Get The Image Height & Width
		Dim Height As Double
		Dim Width As Double
		Dim DispWidth As Double
		Dim DispHeight As Double
		Dim RatioW As Double
		Dim RatioH As Double 'Ratio to adjust picture by

		If IsImageFile(M.WmfName) Then
			' The image is disposed as soon as its size is read, because Image.FromFile keeps the
			' file locked while the object lives.
			Dim imgX As System.Drawing.Image = System.Drawing.Image.FromFile(M.WmfName)
			Height = DataFileUtils.UnscaleXFromDevice(imgX.Height)
			Width = DataFileUtils.UnscaleXFromDevice(imgX.Width)
			imgX.Dispose()
			' Only the IsImageFile branch is divided by 4 in high-resolution mode.
			If Globals.HighResolution Then
				Height = Height / 4
				Width = Width / 4
			End If
		Else
			' Read as any image: a plot file holds a PNG image under Mono, which records no metafiles.
			Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(M.WmfName)

			Height = DataFileUtils.UnscaleXFromDevice(img.Height)
			Width = DataFileUtils.UnscaleXFromDevice(img.Width)
			img.Dispose()
		End If

		DispWidth = 7.25
		DispHeight = 7.25

		' A smaller box is used under the Test license when ShowDetails is 1: 5 wide, and 3.8 tall
		' when more than one picture is laid out, otherwise 5.
		If (Globals.LicenseStatus.Current = LicenseModel.myLicense.Test And Globals.ShowDetails = 1) Then
			If h > 1 Then
				DispHeight = 3.8
			Else
				DispHeight = 5
			End If
			DispWidth = 5
		End If
		' The tighter ratio wins, and only when it is below 1. A 10 by 5 source in the 7.25 box
		' gives RatioH 1.45 and RatioW 0.725, so DisplayRatio is 0.725 and the picture becomes
		' 7.25 by 3.625; a 4 by 3 source keeps ratio 1.
		RatioH = DispHeight / Height
		RatioW = DispWidth / Width
		M.DisplayRatio = 1
		If RatioH < RatioW Then
			If RatioH < 1 Then
				M.DisplayRatio = RatioH
			End If
		Else
			If RatioW < 1 Then
				M.DisplayRatio = RatioW
			End If
		End If
		M.PictureHeight = Height * M.DisplayRatio
		M.PictureWidth = Width * M.DisplayRatio
	End Sub
	''' <summary>
	''' Writes one picture if its file exists: it rescales the picture, hands it to SaveEmfImage at
	''' DisplayRatio and, when AfterLF is 1, advances LayoutTertiary by PictureLines and writes a
	''' string-table field. A missing file writes nothing and leaves the counter unchanged, even at
	''' a row end.
	''' </summary>
	Public Sub RenderPicture(ByVal M As PanelObjects.HeType, ByVal h As Integer)
		Dim wav As Integer
		' The result is used as a truth value: any nonzero result counts as present.
		wav = FileNameHelper.FileExists(M.WmfName)
		If wav Then
			ComputeImageScale(M, h)
			SaveEmfImage(M.WmfName, -1, M.DisplayRatio)
			If M.AfterLF = 1 Then
				Globals.Options2.LayoutTertiary = Globals.Options2.LayoutTertiary + Globals.Options2.PictureLines
				WriteField((StringTable.GetResourceString((308431))), (0), M)
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' Compares the upper-cased last four characters of the name with a string-table entry; a name
	''' shorter than four characters is compared whole.
	''' </summary>
	Friend Function IsImageFile(ByVal fileName As String) As Boolean
		If UCase(Right(fileName, 4)) = StringTable.GetResourceString((154867)) Then
			Return True
		Else
			Return False
		End If
	End Function
	
	''' <summary>
	''' Reallocates both arrays to 21 zeroed slots (0 to 20), dropping all previous stops; NumItems
	''' is left untouched.
	''' </summary>
	Public Sub ResetRuler(ByRef Ruler As PanelObjects.RulerType)
		'reinitialize Tabs to Zero
		ReDim Ruler.TabPositions(20)
		ReDim Ruler.Style(20)
	End Sub
	''' <summary>
	''' Turns eight column widths into cumulative tab stops. Each width is padded by its style:
	''' nothing for -1 and 1 to 6, 1/2 for 0 when rprinter is 0 and 1/5 otherwise, 1/10 for 7 and 8,
	''' and 1/5 for anything else. The running sums go to SetRulerTabs7 with style arguments of 1,
	''' so the stored styles are 2.
	''' </summary>
	Public Sub BuildRulerTabs8(ByRef Ruler As PanelObjects.RulerType, ByVal rprinter As Integer, ByVal tb() As Double, ByVal style() As Integer)
		Dim halftb() As Double
		Dim i As Integer
		Dim j As Integer
		Dim Halftab As Double

		'Columns of 8
		ReDim Preserve tb(8)
		ReDim Preserve style(8)
		For i = 1 To 8
			Halftab = 0
			Select Case style(i)
				Case -1

				Case 0
					If rprinter = 0 Then
						Halftab = 1 / 2 'Center
					Else
						Halftab = 1 / 5
					End If
				Case 1, 2, 3, 4, 5, 6

				Case 7, 8
					Halftab = 1 / 10
				Case Else
					Halftab = 1 / 5
			End Select

			tb(i) = tb(i) + Halftab
		Next i

		ReDim halftb(8)
		halftb(0) = 0

		' halftb(j) is the sum of padded widths 1 through j: widths 1 and 1.5 with styles 0 and 7,
		' and rprinter 0, become 1.5 and 1.6, giving running sums 1.5 and 3.1.
		For j = 1 To 8
			halftb(j) = halftb(j - 1) + tb(j)
		Next j
		SetRulerTabs7(Ruler, 8, halftb(1), halftb(2), halftb(3), halftb(4), halftb(5), halftb(6), halftb(7), halftb(8), 0, 1, 1, 1, 1, 1, 1, 1)

	End Sub
	''' <summary>
	''' Same padding and summing as BuildRulerTabs8 over fifteen columns, except that style 0 gets
	''' no padding. The caller's styles are passed on to ApplyRulerStops with the fifteen running
	''' sums.
	''' </summary>
	Public Sub BuildRulerTabs15(ByRef Ruler As PanelObjects.RulerType, ByVal tb() As Double, ByVal style() As Integer)
		Dim halftb() As Double
		Dim i As Integer
		Dim j As Integer
		Dim Halftab As Double

		ReDim Preserve tb(15)
		ReDim Preserve style(15)
		For i = 1 To 15
			Halftab = 0
			Select Case style(i)
				Case -1

				Case 0
					Halftab = 0
				Case 1, 2, 3, 4, 5, 6

				Case 7, 8
					Halftab = 1 / 10
				Case Else
					Halftab = 1 / 5
			End Select

			tb(i) = tb(i) + Halftab
		Next i

		ReDim halftb(15)
		halftb(0) = 0

		For j = 1 To 15
			halftb(j) = halftb(j - 1) + tb(j)
		Next j
		ApplyRulerStops(Ruler, 15, halftb(1), halftb(2), halftb(3), halftb(4), halftb(5), halftb(6), halftb(7), halftb(8), halftb(9), halftb(10), halftb(11), halftb(12), halftb(13), halftb(14), halftb(15), style(1), style(2), style(3), style(4), style(5), style(6), style(7), style(8), style(9), style(10), style(11), style(12), style(13), style(14), style(15))
	End Sub
	''' <summary>
	''' Gives the same positions as BuildRulerTabs15, but the styles passed on are fixed at 0
	''' followed by fourteen 1s instead of the caller's.
	''' </summary>
	Public Sub BuildRulerTabs15Plain(ByRef Ruler As PanelObjects.RulerType, ByVal tb() As Double, ByVal style() As Integer)
		Dim halftb() As Double
		Dim i As Integer
		Dim j As Integer
		Dim Halftab As Double

		ReDim Preserve tb(15)
		ReDim Preserve style(15)
		For i = 1 To 15
			Halftab = 0
			Select Case style(i)
				Case -1

				Case 0
					Halftab = 0
				Case 1, 2, 3, 4, 5, 6

				Case 7, 8
					Halftab = 1 / 10
				Case Else
					Halftab = 1 / 5
			End Select

			tb(i) = tb(i) + Halftab
		Next i

		ReDim halftb(15)
		halftb(0) = 0

		For j = 1 To 15
			halftb(j) = halftb(j - 1) + tb(j)
		Next j
		ApplyRulerStops(Ruler, 15, halftb(1), halftb(2), halftb(3), halftb(4), halftb(5), halftb(6), halftb(7), halftb(8), halftb(9), halftb(10), halftb(11), halftb(12), halftb(13), halftb(14), halftb(15), 0, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1)
	End Sub
	''' <summary>
	''' Every SetRulerTabs variant forces n to 13, so the ruler always gets 14 slots (0 to 13) and
	''' NumItems 13 whatever the caller passes. A position above 0.5 loses 0.5 and is then scaled by
	''' 1440 (twips per inch) with CInt: 3.1 becomes 2.6 and then 3744, while 0.4 stays as is and
	''' gives 576. Slot 0 takes second. This variant fills only that slot, with style g + 1, and
	''' sets every other slot to position 0 and style 1.
	''' </summary>
	Public Sub SetRulerTabs(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal f As Integer, ByVal g As Integer)
		n = 13

		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = 0
		Ruler.TabPositions(2) = 0
		Ruler.TabPositions(3) = 0
		Ruler.TabPositions(4) = 0
		Ruler.TabPositions(5) = 0
		Ruler.TabPositions(6) = 0
		Ruler.TabPositions(7) = 0
		Ruler.TabPositions(8) = 0
		Ruler.TabPositions(9) = 0
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))
		Ruler.Style(0) = g + 1
		Ruler.Style(1) = 1
		Ruler.Style(2) = 1
		Ruler.Style(3) = 1
		Ruler.Style(4) = 1
		Ruler.Style(5) = 1
		Ruler.Style(6) = 1
		Ruler.Style(7) = 1
		Ruler.Style(8) = 1
		Ruler.Style(9) = 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
	''' <summary>
	''' Two stops, from second and third, with styles g + 1 and h + 1.
	''' </summary>
	Public Sub SetRulerTabs(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal f As Integer, ByVal g As Integer, ByVal h As Integer)
		n = 13
		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5
		If third > 0.5 Then third = third - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = CInt(third * 1440)
		Ruler.TabPositions(2) = 0
		Ruler.TabPositions(3) = 0
		Ruler.TabPositions(4) = 0
		Ruler.TabPositions(5) = 0
		Ruler.TabPositions(6) = 0
		Ruler.TabPositions(7) = 0
		Ruler.TabPositions(8) = 0
		Ruler.TabPositions(9) = 0
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))
		Ruler.Style(0) = g + 1
		Ruler.Style(1) = h + 1
		Ruler.Style(2) = 1
		Ruler.Style(3) = 1
		Ruler.Style(4) = 1
		Ruler.Style(5) = 1
		Ruler.Style(6) = 1
		Ruler.Style(7) = 1
		Ruler.Style(8) = 1
		Ruler.Style(9) = 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
	''' <summary>
	''' Six stops from second through f, with styles do1 through io, each plus 1.
	''' </summary>
	Public Sub SetRulerTabs(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal f4 As Double, ByVal d5 As Double, ByVal e As Double, ByVal f As Double, ByVal co As Integer, ByVal do1 As Integer, ByVal eo As Integer, ByVal f2 As Integer, ByVal go As Integer, ByVal ho As Integer, ByVal io As Integer)
		n = 13
		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5
		If third > 0.5 Then third = third - 0.5
		If f4 > 0.5 Then f4 = f4 - 0.5
		If d5 > 0.5 Then d5 = d5 - 0.5
		If e > 0.5 Then e = e - 0.5
		If f > 0.5 Then f = f - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = CInt(third * 1440)
		Ruler.TabPositions(2) = CInt(f4 * 1440)
		Ruler.TabPositions(3) = CInt(d5 * 1440)
		Ruler.TabPositions(4) = CInt(e * 1440)
		Ruler.TabPositions(5) = CInt(f * 1440)
		Ruler.TabPositions(6) = 0
		Ruler.TabPositions(7) = 0
		Ruler.TabPositions(8) = 0
		Ruler.TabPositions(9) = 0
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))

		Ruler.Style(0) = do1 + 1
		Ruler.Style(1) = eo + 1
		Ruler.Style(2) = f2 + 1
		Ruler.Style(3) = go + 1
		Ruler.Style(4) = ho + 1
		Ruler.Style(5) = io + 1
		Ruler.Style(6) = 1
		Ruler.Style(7) = 1
		Ruler.Style(8) = 1
		Ruler.Style(9) = 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
	''' <summary>
	''' Seven stops from second through g, with styles i through p, each plus 1; BuildRulerTabs8
	''' feeds its running sums here.
	''' </summary>
	Public Sub SetRulerTabs7(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal f4 As Double, ByVal d5 As Double, ByVal e As Double, ByVal f As Double, ByVal g As Double, ByVal h1 As Integer, ByVal i As Integer, ByVal j As Integer, ByVal k As Integer, ByVal m As Integer, ByVal n0 As Integer, ByVal o As Integer, ByVal p As Integer)
		n = 13
		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5
		If third > 0.5 Then third = third - 0.5
		If f4 > 0.5 Then f4 = f4 - 0.5
		If d5 > 0.5 Then d5 = d5 - 0.5
		If e > 0.5 Then e = e - 0.5
		If f > 0.5 Then f = f - 0.5
		If g > 0.5 Then g = g - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = CInt(third * 1440)
		Ruler.TabPositions(2) = CInt(f4 * 1440)
		Ruler.TabPositions(3) = CInt(d5 * 1440)
		Ruler.TabPositions(4) = CInt(e * 1440)
		Ruler.TabPositions(5) = CInt(f * 1440)
		Ruler.TabPositions(6) = CInt(g * 1440)
		Ruler.TabPositions(7) = 0
		Ruler.TabPositions(8) = 0
		Ruler.TabPositions(9) = 0
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))

		Ruler.Style(0) = i + 1
		Ruler.Style(1) = j + 1
		Ruler.Style(2) = k + 1
		Ruler.Style(3) = m + 1
		Ruler.Style(4) = n0 + 1
		Ruler.Style(5) = o + 1
		Ruler.Style(6) = p + 1
		Ruler.Style(7) = 1
		Ruler.Style(8) = 1
		Ruler.Style(9) = 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
	''' <summary>
	''' Eight stops from second through h, with styles j through r, each plus 1.
	''' </summary>
	Public Sub SetRulerTabs8(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal f4 As Double, ByVal d5 As Double, ByVal e As Double, ByVal f As Double, ByVal g As Double, ByVal h As Double, ByVal i1 As Integer, ByVal j As Integer, ByVal k As Integer, ByVal m As Integer, ByVal n0 As Integer, ByVal o As Integer, ByVal p As Integer, ByVal q As Integer, ByVal r As Integer)
		n = 13
		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5
		If third > 0.5 Then third = third - 0.5
		If f4 > 0.5 Then f4 = f4 - 0.5
		If d5 > 0.5 Then d5 = d5 - 0.5
		If e > 0.5 Then e = e - 0.5
		If f > 0.5 Then f = f - 0.5
		If g > 0.5 Then g = g - 0.5
		If h > 0.5 Then h = h - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = CInt(third * 1440)
		Ruler.TabPositions(2) = CInt(f4 * 1440)
		Ruler.TabPositions(3) = CInt(d5 * 1440)
		Ruler.TabPositions(4) = CInt(e * 1440)
		Ruler.TabPositions(5) = CInt(f * 1440)
		Ruler.TabPositions(6) = CInt(g * 1440)
		Ruler.TabPositions(7) = CInt(h * 1440)
		Ruler.TabPositions(8) = 0
		Ruler.TabPositions(9) = 0
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))
		Ruler.Style(0) = j + 1
		Ruler.Style(1) = k + 1
		Ruler.Style(2) = m + 1
		Ruler.Style(3) = n0 + 1
		Ruler.Style(4) = o + 1
		Ruler.Style(5) = p + 1
		Ruler.Style(6) = q + 1
		Ruler.Style(7) = r + 1
		Ruler.Style(8) = 1
		Ruler.Style(9) = 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
	''' <summary>
	''' Ten stops from second through j, with styles k through u, each plus 1. CInt raises an
	''' overflow if a scaled position falls outside the Integer range.
	''' </summary>
	Public Sub SetRulerTabs10(ByRef Ruler As PanelObjects.RulerType, ByVal n As Long, ByVal first As Double, ByVal second As Double, ByVal third As Double, ByVal f4 As Double, ByVal d5 As Double, ByVal e As Double, ByVal f As Double, ByVal g As Double, ByVal h As Double, ByVal i As Double, ByVal j As Double, ByVal j1 As Integer, ByVal k As Integer, ByVal m As Integer, ByVal n0 As Integer, ByVal o As Integer, ByVal p As Integer, ByVal q As Integer, ByVal r As Integer, ByVal s As Integer, ByVal t As Integer, ByVal u As Integer)
		n = 13
		If first > 0.5 Then first = first - 0.5
		If second > 0.5 Then second = second - 0.5
		If third > 0.5 Then third = third - 0.5
		If f4 > 0.5 Then f4 = f4 - 0.5
		If d5 > 0.5 Then d5 = d5 - 0.5
		If e > 0.5 Then e = e - 0.5
		If f > 0.5 Then f = f - 0.5
		If g > 0.5 Then g = g - 0.5
		If h > 0.5 Then h = h - 0.5
		If i > 0.5 Then i = i - 0.5
		If j > 0.5 Then j = j - 0.5

		Ruler.NumItems = CInt(n)
		ReDim Ruler.TabPositions(CInt(n))
		Ruler.TabPositions(0) = CInt(second * 1440)
		Ruler.TabPositions(1) = CInt(third * 1440)
		Ruler.TabPositions(2) = CInt(f4 * 1440)
		Ruler.TabPositions(3) = CInt(d5 * 1440)
		Ruler.TabPositions(4) = CInt(e * 1440)
		Ruler.TabPositions(5) = CInt(f * 1440)
		Ruler.TabPositions(6) = CInt(g * 1440)
		Ruler.TabPositions(7) = CInt(h * 1440)
		Ruler.TabPositions(8) = CInt(i * 1440)
		Ruler.TabPositions(9) = CInt(j * 1440)
		Ruler.TabPositions(10) = 0
		Ruler.TabPositions(11) = 0
		Ruler.TabPositions(12) = 0
		Ruler.TabPositions(13) = 0
		ReDim Ruler.Style(CInt(n))
		Ruler.Style(0) = k + 1
		Ruler.Style(1) = m + 1
		Ruler.Style(2) = n0 + 1
		Ruler.Style(3) = o + 1
		Ruler.Style(4) = p + 1
		Ruler.Style(5) = q + 1
		Ruler.Style(6) = r + 1
		Ruler.Style(7) = s + 1
		Ruler.Style(8) = t + 1
		Ruler.Style(9) = u + 1
		Ruler.Style(10) = 1
		Ruler.Style(11) = 1
		Ruler.Style(12) = 1
		Ruler.Style(13) = 1
	End Sub
End Module
