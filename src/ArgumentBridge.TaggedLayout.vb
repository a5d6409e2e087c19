' Works out column widths and tab stops for printing a grid of text, and reads inline format codes
' out of cell strings. The Apply*Style routines turn a single value into an array and scale
' heights by GetClampedWidth before passing them to SetColumnSpacings. MeasureColumnWidths
' measures title and body cells with the secondary output form's Graphics and converts each
' column's widest text to twips. ComputeRulerExtent calls it, sets styles, then calls
' ComputeRulerLayout over and over with less spacing until the last tab fits within
' GetColumnWidth. MeasureMaxTextWidth takes that path for delimited strings, or measures plain
' strings directly. ExtractTaggedPrefix, ApplyFormatTags and ContainsIgnoreCase read the codes.
Partial Module ArgumentBridge

	Sub ApplyIntFloatStyle(ByVal col As Integer, ByVal height As Single, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		'************************************************
		Call SetColumnSpacings(New Integer() {col}, New Single() {height}, H)
		'************************************************

	End Sub


	''' <summary>
	''' Every column in col gets the fixed height 20, which is not scaled by GetClampedWidth.
	''' </summary>
	Sub ApplyDefaultStyles(ByVal col() As Integer, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		'**************************************
		Call SetColumnSpacings(col, 20, H)
		'**************************************

	End Sub


	''' <summary>
	''' Scalar form of ApplyDefaultStyles that goes through ApplyIntFloatStyle with the same fixed
	''' height of 20.
	''' </summary>
	Sub ApplyDefaultScalarStyle(ByVal col As Integer, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		'****************************************
		Call ApplyIntFloatStyle(col, 20, H)
		'****************************************

	End Sub


	''' <summary>
	''' Scales each height by GetClampedWidth before spacing is set, so 1.5 with a clamped width of
	''' 120 gives 180. height must have at least as many elements as col, or the loop throws.
	''' </summary>
	Sub ApplyJitteredStyles(ByVal col() As Integer, ByVal height() As Single, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		Dim i As Integer
		Dim q() As Single

		ReDim q(col.GetUpperBound(0))
		For i = 0 To col.GetUpperBound(0)
			q(i) = height(i) * GetClampedWidth()
		Next

		'****************************
		Call SetColumnSpacings(col, q, H)
		'****************************

	End Sub


	''' <summary>
	''' Same scaling as the array overload, but one height is shared by every column in col.
	''' </summary>
	Sub ApplyJitteredStyles(ByVal col() As Integer, ByVal height As Single, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		Dim i As Integer
		Dim q() As Single

		ReDim q(col.GetUpperBound(0))
		For i = 0 To col.GetUpperBound(0)
			q(i) = height * GetClampedWidth()
		Next

		'****************************
		Call SetColumnSpacings(col, q, H)
		'****************************

	End Sub


	''' <summary>
	''' Goes through the array overload so the GetClampedWidth scaling is applied exactly once.
	''' </summary>
	Sub ApplyJitteredScalarStyle(ByVal col As Integer, ByVal height As Single, ByRef H As PanelObjects.HeType)

		'SUB FOR SETTING CELL
		'****************************
		Call ApplyJitteredStyles(New Integer() {col}, New Single() {height}, H)
		'****************************

	End Sub

	''' <summary>
	''' Both cell arrays are indexed from 1 in rows and columns, and TB(q - 1) holds column q. Rows
	''' 1 to the upper bound of order are titles and rows 1 to Start of Bold are body cells. Each
	''' column keeps the widest measured text.
	''' </summary>
	Sub MeasureColumnWidths(ByVal Start As Integer, ByVal finish As Integer, ByRef TB() As Single, ByRef order As Object(,), ByRef Bold As Object(,), ByVal style(,) As String, Optional ByVal boldtitles As Boolean = True)

		'SUB TO CALULATE COL WIDTHS
		'*************************************************
		Dim gr As Graphics
		Dim regularFont As Font
		Dim boldFont As Font
		Dim measured As Single
		Dim k, q, l As Integer
		' With no title array, k stays 0 and the title loop does nothing.
		If order IsNot Nothing Then
			k = order.GetUpperBound(0)
		Else
			k = 0
		End If

		gr = Globals.SecondaryOutputForm.CreateGraphics
		'SET FONTS
		boldFont = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Bold)
		regularFont = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Regular)

		'REDIM TB
		ReDim TB(finish - 1)
		'GO THROUGH EACH COLUMN
		For q = 1 To finish

			For l = 1 To k
				If boldtitles Then measured = gr.MeasureString(CStr(order(l, q)), boldFont).Width Else measured = gr.MeasureString(CStr(order(l, q)), regularFont).Width

				TB(q - 1) = MathHelper.Max(measured, TB(q - 1))
			Next

			'GO THROUGH EACH ROW
			For l = 1 To Start
				'SEE IF IT IS BOLD
				Try
					' A body cell is measured in bold when its style contains resource 308381,
					' which is the same code that ApplyFormatTags maps to design.Bold.
					If style IsNot Nothing Then
						If ContainsIgnoreCase(style(l, q), StringTable.GetResourceString(308381)) Then
							measured = gr.MeasureString(CStr(Bold(l, q)), boldFont).Width
						Else
							measured = gr.MeasureString(CStr(Bold(l, q)), regularFont).Width
						End If
					Else
						measured = gr.MeasureString(CStr(Bold(l, q)), regularFont).Width
					End If
				Catch ex As Exception
					measured = gr.MeasureString(CStr(Bold(l, q)), regularFont).Width
				End Try
				TB(q - 1) = MathHelper.Max(measured, TB(q - 1))
			Next
			' The pixel width is rounded by CInt, unscaled from the device, and then stored in
			' twips. Callers receive twips, not pixels.
			TB(q - 1) = MatrixPrinter.InchesToTwips(DataFileUtils.UnscaleYFromDevice(CInt(TB(q - 1))))
		Next
		' Gets the first column's width after conversion, so the value passed is in twips.
		Call AdjustIndentOffset(TB(0))
		gr.Dispose()
		boldFont.Dispose()
		regularFont.Dispose()
	End Sub

	''' <summary>
	''' Acts only when sh starts with the marker from resource 117104. With one-character markers O
	''' and C, sh = "ObCtext" finds C at 3, so res becomes "b" and sh becomes "text". res returns
	''' empty when there is no prefix.
	''' </summary>
	Sub ExtractTaggedPrefix(ByRef sh As Object, ByRef res As String, Optional ByVal chop As Boolean = True, Optional ByVal Join As Boolean = True)
		'SUB FOR CHECKING WHAT IS IN CELL
		'ALSO CHOPING OUT BOLD TAGS THUS WE KNOW IF CELL IS BOLD
		Dim q As Integer
		Dim r As Integer

		res = ""

		If InStr(sh, StringTable.GetResourceString(117104)) > 0 Then
			q = InStr(sh, StringTable.GetResourceString(117104))

			If (q = 1) Then
				r = InStr(sh, StringTable.GetResourceString(117107))

				' r > 2 requires at least one character between the two markers.
				If (r > 2) Then
					res = Left(sh, r - q + 1)
					sh = Mid(sh, r + 1)
					res = Mid(res, 2, res.Length - 2)

					' For codes 311191, 311109 or 310957, the rest of the cell is joined onto res
					' after Chr(30), and sh is emptied when chop is set. For code 311202, sh is
					' prefixed with Chr(31) instead.
					If (Join) Then
						If ContainsIgnoreCase(res, StringTable.GetResourceString(311191)) Or ContainsIgnoreCase(res, StringTable.GetResourceString(311109)) Or ContainsIgnoreCase(res, StringTable.GetResourceString(310957)) Then
							res = res & (Chr(30) & sh)

							If chop Then sh = ""
						ElseIf (ContainsIgnoreCase(res, StringTable.GetResourceString(311202))) Then
							sh = Chr(31) & sh
						End If
					End If
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Splits on the resource 168140 delimiter and returns element 1 of the array that CountDelim
	''' fills. It returns an empty string when CountDelim reports no pieces.
	''' </summary>
	Function GetSecondToken(ByVal Str As String) As String

		'************************************************
		'RETURNS STYLE OF BRACKETTED CODES
		Dim arr(0) As String
		Dim n As Integer
		GetSecondToken = ""

		n = SeriesSpecParser.CountDelim(Str, StringTable.GetResourceString(168140), arr)
		If (n >= 1) Then GetSecondToken = arr(1)
		'************************************************

	End Function


	''' <summary>
	''' Compares case-insensitively using UCase on both strings. When sh contains the 168140
	''' delimiter, only the token from GetSecondToken is searched, not the whole string.
	''' </summary>
	Function ContainsIgnoreCase(ByVal sh As String, ByVal TE As String) As Boolean

		'FUNCTION FOR CHECKING IF STR IS A CERTAIN TEXT STRING
		'SOME STRINGS CAN BE CODED WITH BRACKETS
		'THIS CHECKS FOR THIS!
		'-----------------------

		Dim res As String
		ContainsIgnoreCase = False
		res = ""
		If InStr(sh, StringTable.GetResourceString(168140)) > 0 Then
			res = GetSecondToken(sh)
		Else
			res = sh
		End If

		ContainsIgnoreCase = InStr(UCase(res), UCase(TE)) > 0
	End Function


	''' <summary>
	''' First, if s splits on 168140 into more than one piece and piece 1 is code 311191 or 311109
	''' (or 310957 when boldval is set), s becomes the codes and sh becomes the cell text. Then s is
	''' split on 86663 and each code sets a field on design.
	''' </summary>
	Sub ApplyFormatTags(ByRef sh As Object, ByRef s As String, ByRef design As PanelObjects.HeType, Optional ByVal boldval As Boolean = False)

		'SUB FOR SEEING IF STRING BOLD
		'**************************************
		Dim stri(0) As String
		Dim n As Integer
		Dim i As Integer
		n = SeriesSpecParser.CountDelim(s, StringTable.GetResourceString(168140), stri)
		If n > 1 Then
			If ContainsIgnoreCase(stri(1), StringTable.GetResourceString(311191)) Or ContainsIgnoreCase(stri(1), StringTable.GetResourceString(311109)) Then
				s = stri(1)
				sh = stri(2)
			End If

			If boldval Then
				If ContainsIgnoreCase(stri(1), StringTable.GetResourceString(310957)) Then
					s = stri(1)
					sh = stri(2)
				End If
			End If
		End If

		n = SeriesSpecParser.CountDelim(s, StringTable.GetResourceString(86663), stri)
		For i = 1 To n
			'SEE IF ONE OF SOME STANDARD CODES
			Select Case UCase(stri(i))

				Case StringTable.GetResourceString(311191), StringTable.GetResourceString(311145)
					design.Arg1 = 1
				Case StringTable.GetResourceString(308381)
					design.Bold = 1
				Case StringTable.GetResourceString(311211)
					design.Underline = True
				Case StringTable.GetResourceString(311230)
					design.Italics = True
				Case StringTable.GetResourceString(311202)
					' Code 311202 cuts the resource 172973 text out of sh instead of changing
					' design.
					Call NumberFormatter.CutString(sh, StringTable.GetResourceString(172973))

				Case Else
					'TAKE SETTINGS
					If ContainsIgnoreCase(stri(i), StringTable.GetResourceString(311245)) Then
						Dim col(0) As String
						Dim K1 As Integer
						K1 = SeriesSpecParser.CountDelim(stri(i), StringTable.GetResourceString(117101), col)
						If K1 > 1 Then
							Dim Text(0) As String
							Dim k2 As Integer
							k2 = SeriesSpecParser.CountDelim(col(2), StringTable.GetResourceString(39637), Text)
							If k2 = 3 Then
								If IsNumeric(Text(1)) And IsNumeric(Text(2)) And IsNumeric(Text(3)) Then
									' FromArgb throws ArgumentException for any part outside 0 to
									' 255.
									design.Color = Color.FromArgb(Text(1), Text(2), Text(3))
								End If
							Else
								If IsNumeric(col(2)) Then
									design.Color = Color.FromArgb(col(2))
								Else
									' Color.FromName returns a colour with all components zero for
									' a name it does not know.
									design.Color = Color.FromName(col(2))
								End If
							End If
						End If

						'REPORT
					ElseIf ContainsIgnoreCase(stri(i), StringTable.GetResourceString(310989)) Then
						'SEE IF INT
						Dim col(0) As String
						Dim K1 As Integer
						K1 = SeriesSpecParser.CountDelim(stri(i), StringTable.GetResourceString(117101), col)
						If K1 = 2 Then
							' The block size is set only when the setting has exactly two pieces
							' and the second is numeric.
							If IsNumeric(col(2)) Then design.AutoReport.BlockSize = col(2)
						End If
					End If
			End Select
			' These replacements run once for each code, so when s holds no codes the marker
			' substitutions are not made.
			sh = Replace(sh, StringTable.GetResourceString(311256), StringTable.GetResourceString(117104))
			sh = Replace(sh, StringTable.GetResourceString(304332), StringTable.GetResourceString(117107))

		Next
	End Sub
	''' <summary>
	''' p counts the columns: the balance column, an optional carry-forward column, an optional
	''' total column and the data columns from start to finish. sn = p - 2 is the last tab index,
	''' capped at 13. For countbf = 1, SkipTotal = 0, start 1 and finish 20, p is 23, so sn is
	''' capped to 13 and finish is cut to 12. That leaves 15 columns.
	''' </summary>
	Function ComputeRulerLayout(ByRef start As Integer, ByRef finish As Integer, ByRef TB() As Single, ByRef design As PanelObjects.RulerType, ByRef tf As PanelObjects.RulerType, ByRef settings As MatrixPrinter.MatPrintType, ByRef out(,) As Object, ByRef countbf As Integer, ByRef names() As String, Optional ByVal space As Single = 0, Optional ByVal skipblank As Boolean = True) As Double

		'FUNCTION TAKING COL WIDTHS AND CALCULATING LINES FOR MATRIX FORMAT
		'************************************************

		If space = 0 Then space = GetClampedWidth() * 2 / 3

		Dim stx As Integer
		' The style of the second-to-last item chooses the maximum tab position, tit.
		stx = Math.Max(0, design.NumItems - 2)

		Dim st As Single
		Dim nout, k, sn, last As Integer


		Dim tit As Single = MatrixPrinter.GetTwipOffset(design.Style(stx) = 2)
		Dim p As Integer
		p = 0
		p = p + 1 'COUNTED AS BALANCE 
		If countbf > 0 Then p = p + 1
		If settings.SkipTotal = 0 Then p = p + 1
		p = p + (finish - start + 1)
		sn = p - 2
		If sn > 13 Then
			sn = 13
			p = sn + 2
			finish = start + p - 1
			finish = finish - 1
			If countbf > 0 Then finish = finish - 1
			If settings.SkipTotal = 0 Then finish = finish - 1
		End If

		'CHOP WIDTHS
		Dim Widths() As Single
		' Widths is filled from index 1, in the same order as the columns counted in p.
		ReDim Widths(p)

		Dim j, k2 As Integer
		j = 0
		k2 = 0
		last = 1
		st = 0
		'SET BALANCE COL
		k2 = k2 + 1
		Widths(k2) = TB(0)

		'IF BF SET CARRYFWD
		If countbf > 0 Then
			k2 = k2 + 1
			' The carry-forward column takes TB(1) plus half the spacing and sets k = 2, so each
			' data column i reads TB(i + 1) instead of TB(i).
			Widths(k2) = TB(1) + space / 2
			k = 2
			design.Style(0) = 1
		Else
			k = 1
		End If
		Dim i As Integer
		For i = start To finish
			k2 = k2 + 1
			Widths(k2) = TB((i + k) - 1)
		Next

		'TOTALS
		If settings.SkipTotal = 0 Then
			k2 = k2 + 1
			Widths(k2) = TB(TB.GetUpperBound(0))
		End If

		'START IT YAAA
lur:
		' The target of the restart after a column is dropped; all running positions are reset.
		j = 0
		k2 = 0
		st = 0
		last = 1
		Dim hi As Integer
		While j <= sn


			'OKAY IF WB STAT
			Select Case last
				' A style-2 column uses two widths: its tab is placed from the first width less a
				' third of the clamped width, then the second width is added. A style 0 or 1
				' column that follows a style-2 column uses no width of its own.
				Case 0, 1
					Select Case design.Style(j)
						Case 0, 1
							k2 = k2 + 1
							design.TabPositions(j) = st + Widths(k2) + space
						Case 2

							k2 = k2 + 1
							design.TabPositions(j) = st + Widths(k2) + space - GetClampedWidth() / 3

							k2 = k2 + 1
							design.TabPositions(j) = design.TabPositions(j) + Widths(k2)

					End Select
				Case 2
					Select Case design.Style(j)
						Case 0, 1
							design.TabPositions(j) = st + space + GetClampedWidth() / 3
						Case 2
							'OKAY LAST IMPLIES EXISTING STAT
							k2 = k2 + 1
							design.TabPositions(j) = st + Widths(k2) + space
					End Select

			End Select
			' The last tab gets extra spacing when a totals column is printed.
			If j = sn AndAlso settings.SkipTotal = 0 Then design.TabPositions(j) = design.TabPositions(j) + space
			st = design.TabPositions(j)
			last = design.Style(j)
			'OKAY
			'SEE IF TOO LARGE
			If st > tit And skipblank AndAlso finish <> start Then
				'LETS REUDCE BY 1
				If settings.SkipTotal = 0 Then Widths(p - 1) = Widths(p)
				ReDim Preserve Widths(p)
				p = p - 1
				finish = finish - 1
				sn = sn - 1
				GoTo lur

			End If
			j = j + 1
		End While

		' ComputeRulerExtent passes the same variable for design and tf, so it receives this clone
		' back.
		tf = CType(design.Clone(), PanelObjects.RulerType)


		'CHECK	
		hi = Math.Max(0, j - 1)

		' Style 2 ends at its tab. Style 1 ends at its tab plus the last width. Any other style
		' leaves nout at zero.
		Select Case tf.Style(hi) - 1
			Case 1
				nout = CInt(tf.TabPositions(hi))
			Case 0
				nout = CInt(tf.TabPositions(hi) + Widths(p))
		End Select
		' With only the balance column, the extent is just that column's measured width.
		If p = 1 Then nout = CInt(TB(0))


		ComputeRulerLayout = MatrixPrinter.TwipsToInches(nout)

	End Function
	''' <summary>
	''' start and finish default to out's bounds, and finish is capped at 15. design sets SkipTotal
	''' to 1 so no totals column is laid out. Styles come from iasty, with column i going to Style(i
	''' - 2) and Inherit using def. Each value is shifted by 1 to match ComputeRulerLayout's codes.
	''' </summary>
	Function ComputeRulerExtent(ByVal start As Integer, ByVal finish As Integer, ByVal titles(,) As Object, ByVal out(,) As Object, ByVal style(,) As String, ByVal iasty() As MatrixPrinter.ReportLayout, ByVal def As MatrixPrinter.ReportLayout, ByVal width As Single, ByVal TB() As Single, ByVal skipblank As Boolean, ByVal count As Boolean, ByRef widths() As Single, ByRef RulerType As PanelObjects.RulerType, ByRef x As Single) As Double

		'SUB FUNCTION FOR CALCUALTING TABS FOR GRIN COL WIDTHS
		'************************************************
		If start = 0 Then start = out.GetUpperBound(0)
		If finish = 0 Then finish = out.GetUpperBound(1)
		finish = MathHelper.Min(15, finish)

		'SET COL WIDTHS
		Call MeasureColumnWidths(start, finish, widths, titles, out, style, count)

		'BUILD IN SETTINGS
		RulerType.NumItems = 13
		ReDim RulerType.TabPositions(RulerType.NumItems)
		ReDim RulerType.Style(RulerType.NumItems)

		If (iasty IsNot Nothing) Then
			'BUILD IN SETTINGS FROM STOCK
			Dim i As Integer
			For i = 2 To finish
				If (i <= iasty.GetUpperBound(0)) Then
					If iasty(i) = MatrixPrinter.ReportLayout.Inherit Then
						RulerType.Style(i - 2) = def + 1
					Else
						RulerType.Style(i - 2) = iasty(i) + 1
					End If
				Else
					RulerType.Style(i - 2) = def + 1
				End If
			Next
		Else
			'FLAT AS GO ON
			Dim i As Integer
			For i = 2 To finish
				RulerType.Style(i - 2) = def + 1
			Next
		End If
		Dim i2, i3 As Integer
		Dim design As MatrixPrinter.MatPrintType
		design.SkipTotal = 1
		'CHECK RULERTYPE
		Dim n1 As Single
		Dim nmem As Single
		n1 = GetClampedWidth()
		' width multiplies the default spacing and is kept at least 1.
		If width > 0 Then
			n1 = n1 * width
			n1 = Math.Max(1, n1)
		End If


		nmem = n1

		'START
		Dim last As Integer
		last = Math.Max(0, finish - 2)
		Dim chk As Double = 0.5
		Dim k As Integer
		' k is the limit in twips: the column width less a margin chk, which starts at 0.5 inch.
		k = CInt(MatrixPrinter.InchesToTwips(GetColumnWidth() - chk))

		Do

			'CALCULATE TABS
			ComputeRulerExtent = ComputeRulerLayout(1, finish - 1, widths, RulerType, RulerType, design, out, 0, Nothing, n1, False)

			'SET COL WIDTH FOR BOLD
			x = n1
			If Not TB Is Nothing Then
				For i2 = 1 To finish
					If TB(i2) > 0 Then
						For i3 = i2 - 2 + 1 To last
							' Where TB gives a positive width for column i2, every later tab is
							' moved left by the spacing less that width.
							RulerType.TabPositions(i3) = RulerType.TabPositions(i3) - (x - TB(i2))
						Next
					End If
				Next
				'SET END
				Select Case RulerType.Style(last) - 1
					Case 1
						ComputeRulerExtent = RulerType.TabPositions(last)
					Case 0
						ComputeRulerExtent = RulerType.TabPositions(last) + widths(finish - 1)
				End Select

				If finish = 1 Then ComputeRulerExtent = widths(0)
				ComputeRulerExtent = MatrixPrinter.TwipsToInches(ComputeRulerExtent)
			End If
			'CHECK
			If Not skipblank Then Exit Do
			Dim d As Integer


			Select Case RulerType.Style(last) - 1
				Case 1
					d = CInt(RulerType.TabPositions(last))
				Case 0
					d = CInt(RulerType.TabPositions(last) + widths(finish - 1))
			End Select
			' While the layout is too wide, spacing drops by 1 each pass. At 1 it resets, and chk
			' drops by 0.1, which raises k. The loop stops once chk falls below 0.1.
			If (d > k) Then
				If n1 > 1 Then
					n1 = n1 - 1
				Else
					If chk < 0.1 Then
						Exit Do
					Else
						chk = chk - 0.1
						n1 = nmem
						k = CInt(MatrixPrinter.InchesToTwips(GetColumnWidth() - chk))
					End If
				End If
			Else
				Exit Do
			End If
		Loop
		' A single column is capped at the column width less the final margin.
		If finish = 1 Then
			If ComputeRulerExtent > GetColumnWidth() - chk Then
				ComputeRulerExtent = GetColumnWidth() - chk
			End If
		End If
	End Function
	''' <summary>
	''' Element 0 of Str is never read. If any string contains the 102516 delimiter, its pieces fill
	''' row i of Arr and the width comes from ComputeRulerExtent in inches. Otherwise each string's
	''' widest regular-font width is returned.
	''' </summary>
	Function MeasureMaxTextWidth(ByVal Str() As Object, ByVal space As Single, ByVal design() As MatrixPrinter.ReportLayout, ByVal def As MatrixPrinter.ReportLayout, ByVal first As Boolean, ByRef RulerType As PanelObjects.RulerType) As Double
		'********************************************************
		'GENERAL FUNCTION FOR RETURNING WIDTH OF WIDEST STRING IN STRING ARRAY AT RELEVELANT TAB WIDTH
		'***********************************************************************************************
		Dim namesin() As String
		Dim XTP() As Single
		Dim fin, limit, j, e, maxfin, i As Integer
		Dim brflag As Boolean
		limit = Str.GetUpperBound(0)
		Dim items(limit) As Object

		ReDim namesin(0)
		Dim Arr(limit, 13) As Object
		brflag = False

		MeasureMaxTextWidth = 0

		For i = 1 To limit
			If InStr(Str(i), StringTable.GetResourceString(102516)) > 0 Then
				brflag = True

				items(i) = Str(i)
				fin = SeriesSpecParser.CountDelim(items(i), StringTable.GetResourceString(102516), namesin)
				maxfin = MathHelper.MaxInt(maxfin, fin)
				For e = 1 To fin
					Arr(i, e) = namesin(e)

				Next


			End If
		Next

		If brflag Then
			'CREATE ARR
			ReDim Preserve Arr(limit, maxfin)
			ReDim XTP(0)
			Dim xw As Single
			' first is passed as skipblank, so it controls whether ComputeRulerExtent shrinks
			' spacing to fit.
			MeasureMaxTextWidth = ComputeRulerExtent(0, 0, Nothing, Arr, Nothing, design, def, space, Nothing, first, False, XTP, RulerType, xw)

		Else
			Dim gr As Graphics
			gr = Globals.SecondaryOutputForm.CreateGraphics
			'CASE ONLY ONE COL
			Dim bf As New Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Regular)
			Dim c As Object
			Dim h1 As String
			For j = 1 To limit
				c = Str(j)
				' The tagged prefix is removed first so only the visible text is measured.
				Call ExtractTaggedPrefix(c, h1)

				MeasureMaxTextWidth = Math.Max(MeasureMaxTextWidth, gr.MeasureString(CStr(c), bf).Width)
			Next
			gr.Dispose()
			bf.Dispose()


			' This branch only rounds and unscales the pixel width; it is not converted through
			' twips.
			MeasureMaxTextWidth = DataFileUtils.UnscaleYFromDevice(CInt(MeasureMaxTextWidth))
		End If


		ReDim Arr(0, 0)

	End Function

End Module
