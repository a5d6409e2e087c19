' Builds a global catalog of character-code tables and provides plotting helpers for gradient
' comparison, centred text, gradient brushes and an axis-extent dialog. InitializeSymbolTables
' must run before anything reads Globals.SymbolCatalog, because it sizes the table array and every
' table inside it. The two gradient-brush builders share the same bounds padding and angle
' handling and differ only in which helper fills the ColorBlend. EditAxisExtend hands the dialog
' deep copies only, so the caller's value changes just once, after the dialog closes.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports System.Drawing

Partial Module ArrowRenderer
	
	
	''' <summary>
	''' Fills entries 0 to 16 of the catalog. Each table follows the same pattern: reset the counter
	''' to -1, oversize Code, append codes one at a time, then shrink Code to 0..N so that N is the
	''' last valid index, that is, the count minus one.
	''' </summary>
	Public Sub InitializeSymbolTables()
		Globals.SymbolCatalog.N = 16
		' ReDim bounds are inclusive, so N = 16 gives 17 slots, D(0) to D(16), and every slot is
		' filled below.
		ReDim Globals.SymbolCatalog.D(Globals.SymbolCatalog.N)
		Dim idxChar As Integer
		Dim k As Integer
		With Globals.SymbolCatalog.D(0)
			.FixedFontName = ""
			idxChar = -1
			' This scratch size gives slots 0..256. A table with more than 257 entries would throw
			' on assignment, and the largest table here holds 256.
			ReDim .Code(256)
			For k = 65 To 90
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 97 To 122
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 48 To 57
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 189
			idxChar = idxChar + 1
			.Code(idxChar) = 8531
			idxChar = idxChar + 1
			.Code(idxChar) = 8532
			idxChar = idxChar + 1
			.Code(idxChar) = 188
			idxChar = idxChar + 1
			.Code(idxChar) = 190
			idxChar = idxChar + 1
			.Code(idxChar) = 8533
			idxChar = idxChar + 1
			.Code(idxChar) = 8534
			idxChar = idxChar + 1
			.Code(idxChar) = 8535
			idxChar = idxChar + 1
			.Code(idxChar) = 8536
			idxChar = idxChar + 1
			.Code(idxChar) = 8537
			idxChar = idxChar + 1
			.Code(idxChar) = 8538
			idxChar = idxChar + 1
			.Code(idxChar) = 8539
			idxChar = idxChar + 1
			.Code(idxChar) = 8540
			idxChar = idxChar + 1
			.Code(idxChar) = 8541
			idxChar = idxChar + 1
			.Code(idxChar) = 8542
			' Table 0 holds 26 + 26 + 10 + 15 = 77 codes, so N = 76 and Code ends up as 0..76.
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Five ranges of 73, 20, 15, 15 and 30 codes give 153 entries, so N = 152.
		With Globals.SymbolCatalog.D(1)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			For k = 9398 To 9398 + 72
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 9312 To 9331
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 12881 To 12895
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 12977 To 12977 + 14
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 10102 To 10102 + 29
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Tables 2 and 3 are each one unbroken run of 256 codes, so N = 255 and the scratch array
		' is nearly full.
		With Globals.SymbolCatalog.D(2)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			For k = 1536 To 1536 + 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		With Globals.SymbolCatalog.D(3)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			For k = 1024 To 1024 + 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' 25 + 25 + 8 single codes + 7 + 5 + 48 + 3 gives 121 entries, so N = 120. The order is
		' the order of insertion, not ascending.
		With Globals.SymbolCatalog.D(4)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			For k = 913 To 913 + 24
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 945 To 945 + 24
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 902
			idxChar = idxChar + 1
			.Code(idxChar) = 904
			idxChar = idxChar + 1
			.Code(idxChar) = 905
			idxChar = idxChar + 1
			.Code(idxChar) = 906
			idxChar = idxChar + 1
			.Code(idxChar) = 908
			idxChar = idxChar + 1
			.Code(idxChar) = 910
			idxChar = idxChar + 1
			.Code(idxChar) = 911
			idxChar = idxChar + 1
			.Code(idxChar) = 912
			For k = 938 To 944
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 970 To 974
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 976 To 1023
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 891
			idxChar = idxChar + 1
			.Code(idxChar) = 892
			idxChar = idxChar + 1
			.Code(idxChar) = 893
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Three runs of 27, 5 and 36 codes give N = 67. The last run comes after the first two
		' even though its values are lower, so the table is not sorted.
		With Globals.SymbolCatalog.D(5)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			For k = 1488 To 1514
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 1520 To 1524
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 1444 To 1479
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Tables 6, 14, 15 and 16 each store the identity run 0..255, so Code(i) = i and N = 255.
		' Table 6 sets no font, and tables 14 to 16 each set their own.
		With Globals.SymbolCatalog.D(6)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			ReDim .Code(256)
			For k = 0 To 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Ten single codes, then runs of 7 and 9, give 26 entries, so N = 25.
		With Globals.SymbolCatalog.D(7)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256)
			idxChar = idxChar + 1
			.Code(idxChar) = 36
			idxChar = idxChar + 1
			.Code(idxChar) = 162
			idxChar = idxChar + 1
			.Code(idxChar) = 8364
			idxChar = idxChar + 1
			.Code(idxChar) = 165
			idxChar = idxChar + 1
			.Code(idxChar) = 163
			idxChar = idxChar + 1
			.Code(idxChar) = 8355
			idxChar = idxChar + 1
			.Code(idxChar) = 8356
			idxChar = idxChar + 1
			' Euro
			.Code(idxChar) = 8352
			idxChar = idxChar + 1
			.Code(idxChar) = 8353
			idxChar = idxChar + 1
			.Code(idxChar) = 8354
			For k = 8357 To 8363
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 8365 To 8373
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Runs of 15, 7, 6, 4 and 4 plus 12 single codes give 48 entries, so N = 47.
		With Globals.SymbolCatalog.D(8)
			.FixedFontName = ""
			idxChar = -1
			ReDim .Code(256) ' Symbols
			For k = 33 To 47
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 58 To 64
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 91 To 96
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 123 To 126
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 145 To 148
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 150
			idxChar = idxChar + 1
			.Code(idxChar) = 152
			idxChar = idxChar + 1
			.Code(idxChar) = 169
			idxChar = idxChar + 1
			.Code(idxChar) = 174
			idxChar = idxChar + 1
			.Code(idxChar) = 176
			idxChar = idxChar + 1
			.Code(idxChar) = 182
			idxChar = idxChar + 1
			.Code(idxChar) = 191
			idxChar = idxChar + 1
			.Code(idxChar) = 215
			idxChar = idxChar + 1
			.Code(idxChar) = 247
			idxChar = idxChar + 1
			.Code(idxChar) = 448
			idxChar = idxChar + 1
			.Code(idxChar) = 449
			idxChar = idxChar + 1
			.Code(idxChar) = 450
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With


		' From this table on, each entry names a font in FixedFontName. Here 91 + 1 + 39 + 2 codes
		' give N = 132.
		With Globals.SymbolCatalog.D(9)
			.FixedFontName = "Arial Unicode MS"
			idxChar = -1
			ReDim .Code(256) ' Arrow
			For k = 8592 To 8682
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 10132
			For k = 10136 To 10136 + 38
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 10548
			idxChar = idxChar + 1
			.Code(idxChar) = 10549
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' 12 + 4 codes give N = 15.
		With Globals.SymbolCatalog.D(10)
			.FixedFontName = "Arial Unicode MS"
			idxChar = -1
			ReDim .Code(256) ' Star
			For k = 10005 To 10005 + 11
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 10018
			idxChar = idxChar + 1
			.Code(idxChar) = 10019
			idxChar = idxChar + 1
			.Code(idxChar) = 10020
			idxChar = idxChar + 1
			.Code(idxChar) = 10021
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' 1 + 8 + 1 + 27 + 1 codes give N = 37.
		With Globals.SymbolCatalog.D(11)
			.FixedFontName = "Arial Unicode MS"
			idxChar = -1
			ReDim .Code(256) ' Other sign Group
			idxChar = idxChar + 1
			.Code(idxChar) = 10022
			For k = 10025 To 10025 + 7
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 10017
			For k = 10033 To 10033 + 26
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			idxChar = idxChar + 1
			.Code(idxChar) = 9784
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Geometrical Shapes
		With Globals.SymbolCatalog.D(12)
			' One run of 79 codes gives N = 78.
			.FixedFontName = "Arial Unicode MS"
			idxChar = -1
			ReDim .Code(256)
			For k = 9632 To 9710
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		' Runs of 112 and 18 give 130 entries, so N = 129.
		With Globals.SymbolCatalog.D(13)
			.FixedFontName = "Arial Unicode MS"
			idxChar = -1
			ReDim .Code(256) ' Other sign
			For k = 9728 To 9728 + 111
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			For k = 9985 To 9985 + 17
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next 
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		With Globals.SymbolCatalog.D(14)
			.FixedFontName = "WingDings"
			idxChar = -1
			ReDim .Code(256)
			For k = 0 To 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		With Globals.SymbolCatalog.D(15)
			.FixedFontName = "WingDings 2"
			idxChar = -1
			ReDim .Code(256)
			For k = 0 To 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With

		With Globals.SymbolCatalog.D(16)
			.FixedFontName = "WingDings 3"
			idxChar = -1
			ReDim .Code(256)
			For k = 0 To 255
				idxChar = idxChar + 1
				.Code(idxChar) = k
			Next
			.N = idxChar
			ReDim Preserve .Code(.N)
		End With
	End Sub
	
	
	
	
	''' <summary>
	''' Two gradients count as equal only if their counts, positions and ARGB colour values all
	''' match. Slots 1..N are compared, so slot 0 is never checked. With N = 0 both loops are
	''' skipped and the result is True.
	''' </summary>
	Public Function GradientsEqual(ByRef gradient1 As PlotStructures.GradientStructure, ByRef gradient2 As PlotStructures.GradientStructure) As Boolean
		'Compare 2 Gradient
		Dim i As Integer
		GradientsEqual = True
		If gradient1.N <> gradient2.N Then
			GradientsEqual = False
			Exit Function
		End If
		For i = 1 To gradient1.N
			If gradient1.Position(i) <> gradient2.Position(i) Then
				GradientsEqual = False
				Exit Function
			End If
		Next i
		For i = 1 To gradient1.N
			' Comparing ToArgb values means that two colours with the same ARGB value match even
			' if one is named and the other is not.
			If gradient1.Color(i).ToArgb <> gradient2.Color(i).ToArgb Then
				GradientsEqual = False
				Exit Function
			End If
		Next i
	End Function
	
	
	
	
	''' <summary>
	''' Both alignments are centred, so (x, y) becomes the middle of the text box, not its top-left
	''' corner.
	''' </summary>
	Public Sub DrawCenteredString(ByRef gr As Graphics, ByRef textBrush As Brush, ByRef textFont As Font, ByRef text As String, ByRef x As Single, ByRef y As Single)
		Dim sp As New StringFormat
		sp.LineAlignment = StringAlignment.Center
		sp.Alignment = StringAlignment.Center
		gr.DrawString(text, textFont, textBrush, x, y, sp)
		sp.Dispose()
	End Sub
	
	
	Public Sub CreateGradientBrush2(ByVal index As Integer, ByRef fill As PlotStructures.FillStructure, ByRef result As Brush)
		Dim r1 As RectangleF = fill.Bounds
		' The bounds are shifted up by 0.05 and the height is trimmed by the same amount. Abs
		' keeps the value non-negative, so a height of 0.03 becomes 0.02, and Max2 against 0.001
		' guards against a zero size, which LinearGradientBrush rejects.
		r1.Y = r1.Y - 0.05!
		r1.Height = MathHelper.Max2(System.Math.Abs(r1.Height - 0.05!), 0.001)
		r1.Width = MathHelper.Max2(System.Math.Abs(r1.Width), 0.001)
		' Blue and Yellow are only placeholders, because setting InterpolationColors below
		' replaces them. The angle is 360 minus fill.Angle, so a fill angle of 90 passes 270 to
		' GDI+.
		Dim lgb As New Drawing2D.LinearGradientBrush(r1, Color.Blue, Color.Yellow, 360.0! - fill.Angle)
		' The blend is sized for N + 2 entries, two more than the gradient count, and
		' ApplyGradientAlpha receives the index and the fill to fill it in.
		Dim cb As New Drawing2D.ColorBlend(fill.Gradient.N + 2)
		Call ApplyGradientAlpha(index, cb, fill)
		lgb.InterpolationColors = cb
		' The caller gets a clone and owns it. The original brush is disposed right away.
		result = lgb.Clone
		lgb.Dispose()
	End Sub
	''' <summary>
	''' Same bounds and angle handling as CreateGradientBrush2, but FillColorBlend fills the blend
	''' and no index is involved.
	''' </summary>
	Public Sub CreateGradientBrush(ByRef fill As PlotStructures.FillStructure, ByRef result As Brush)
		Dim r1 As RectangleF = fill.Bounds
		r1.Y = r1.Y - 0.05!
		r1.Height = MathHelper.Max2(System.Math.Abs(r1.Height - 0.05!), 0.001)
		r1.Width = MathHelper.Max2(System.Math.Abs(r1.Width), 0.001)
		Dim lgb As New Drawing2D.LinearGradientBrush(r1, Color.Blue, Color.Yellow, 360.0! - fill.Angle)
		Dim cb As New Drawing2D.ColorBlend(fill.Gradient.N + 2)
		Call FillColorBlend(cb, fill)
		lgb.InterpolationColors = cb
		result = lgb.Clone
		lgb.Dispose()
	End Sub
	
	Public Sub OpenLineDefaultStyleForm(ByRef lineGroups As PlotStructures.LineGroupsStructure)
		Dim f As Pass2023.LineDefaultStyleFrm = My.Forms.LineDefaultStyleFrm
		f = Nothing
	End Sub
	
	
	
	
	''' <summary>
	''' Edits the axis settings through a modal form. The caller's adjust is replaced only after the
	''' dialog closes, either by the edited copy or by the snapshot taken beforehand.
	''' </summary>
	Public Sub EditAxisExtend(ByRef adjust As PlotStructures.MetaType, ByRef axisName As String, ByVal axisIndex As Integer)
		Dim AdjustClone As PlotStructures.MetaType
		' This snapshot is taken before the form is touched, so a cancel restores exactly the
		' value passed in.
		AdjustClone = DataFileUtils.DeepClone(adjust)
		Dim f As Pass2023.AxisExtendFrm = My.Forms.AxisExtendFrm
		f.AxisName = axisName
		' The form edits its own deep copy, so changes made in the dialog cannot reach the
		' caller's structure before the outcome is known.
		f.Adjust = DataFileUtils.DeepClone(adjust)
		f.AxisIndex = axisIndex
		Dim yesno As System.Windows.Forms.DialogResult
		yesno = f.ShowDialog
		' The decision rests on the form's Cancelled flag, not on the DialogResult that ShowDialog
		' returns.
		If Not f.Cancelled Then
			adjust = DataFileUtils.DeepClone(f.Adjust)
		Else
			adjust = DataFileUtils.DeepClone(AdjustClone)
		End If
		' This disposes the form instance that My.Forms provided, so the next access to
		' My.Forms.AxisExtendFrm creates a new one.
		f.Dispose()
		f = Nothing
	End Sub
End Module
