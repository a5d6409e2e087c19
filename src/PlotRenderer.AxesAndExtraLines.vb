' Keeps extra reference lines and text labels in step with the axes of a plot, in axis coordinates
' and in pixels. BuildExtraLines expands four line specifications into one 1-based list, and
' DrawExtraLines later walks that list once per direction. TransformAxisValue is the shared step
' that maps a raw value into an axis's scale before the slope and intercept turn it into pixels.
' Throughout, -1.7E+308 marks a missing value. Scale 1 and scale 2 each get their own branch, and
' any other scale leaves the outputs untouched.
Option Strict Off
Option Explicit On

Partial Module PlotRenderer
	Public Sub CheckValueLimits(ByRef value As Object, ByVal scale As Integer, ByVal lowerLimit As Double, ByVal upperLimit As Double, ByRef number As Double, ByRef isValid As Boolean)
		
		' Starts as not valid, so scale 0, or any scale not handled below, returns False and
		' leaves number unchanged.
		isValid = False
		
		Select Case scale
			
			Case 1
				
				number = CDbl(value)
				
				' A lower or upper limit equal to the marker means that side is unbounded. For
				' example, with lower = marker, upper = 10 and value 12, the check 12 <= 10 fails
				' and isValid stays False.
				If number <> -1.7E+308 Then
					If upperLimit = -1.7E+308 Then
						If lowerLimit = -1.7E+308 Then
							isValid = True
						ElseIf lowerLimit <= number Then
							isValid = True
						End If
					ElseIf number <= upperLimit Then
						If lowerLimit = -1.7E+308 Then
							isValid = True
						ElseIf lowerLimit <= number Then
							isValid = True
						End If
					End If
				End If
				
			Case 2
				
				number = CDbl(value)
				
				' Scale 2 accepts only positive numbers, so 0 or any negative value is rejected
				' before the limits are checked.
				If number > 0 Then
					If upperLimit = -1.7E+308 Then
						If lowerLimit = -1.7E+308 Then
							isValid = True
						ElseIf lowerLimit <= number Then
							isValid = True
						End If
					ElseIf number <= upperLimit Then
						If lowerLimit = -1.7E+308 Then
							isValid = True
						ElseIf lowerLimit <= number Then
							isValid = True
						End If
					End If
				End If
				
			Case 0
				
		End Select
		
	End Sub
	
	Public Sub SetNiceAxisLimits(ByRef axis As PlotStructures.AxisParmsType, ByRef linkedAxis As PlotStructures.AxisParmsType, ByVal dataMin As Double, ByVal dataMax As Double)
		
		' The linked axis receives the same nice limits, so both axes show one range. Only scale 2
		' also converts the extra-line values and forces the label alignment.
		Select Case axis.Scale
			
			Case 1
				
				Smoothing.ComputeAxisRange(dataMin, dataMax, axis.Ref.DataMinNice, axis.Ref.DataMaxNice, axis.Scale, axis.LogBaseId)
				linkedAxis.Ref.DataMaxNice = axis.Ref.DataMaxNice
				
				linkedAxis.Ref.DataMinNice = axis.Ref.DataMinNice
				
			Case 2
				
				Smoothing.ComputeAxisRange(dataMin, dataMax, axis.Ref.DataMinNice, axis.Ref.DataMaxNice, axis.Scale, axis.LogBaseId)
				linkedAxis.Ref.DataMaxNice = axis.Ref.DataMaxNice
				
				linkedAxis.Ref.DataMinNice = axis.Ref.DataMinNice
				
				' The line is converted only when MaxLine is positive. This means the AutoValue
				' branch is reached only when Globals.AutoValue is itself positive, and it then
				' uses dataMax in place of the stored value.
				If axis.Ref.MaxLine > 0 Then
					If axis.Ref.MaxLine = Globals.AutoValue Then
						axis.Ref.MaxLine = MathHelper.LogBase(dataMax, axis.LogBaseId + 2)
					Else
						axis.Ref.MaxLine = MathHelper.LogBase(axis.Ref.MaxLine, axis.LogBaseId + 2)
					End If
					
					' The converted value is copied after the conversion, so the linked axis never
					' sees the unconverted number.
					linkedAxis.Ref.MaxLine = axis.Ref.MaxLine
				End If
				
				If axis.Ref.MinLine > 0 Then
					If axis.Ref.MinLine = Globals.AutoValue Then
						axis.Ref.MinLine = MathHelper.LogBase(dataMin, axis.LogBaseId + 2)
					Else
						axis.Ref.MinLine = MathHelper.LogBase(axis.Ref.MinLine, axis.LogBaseId + 2)
					End If
					
					linkedAxis.Ref.MinLine = axis.Ref.MinLine
				End If
				
				' With LogFormat 1, the horizontal label alignment is reset to 0 on both axes.
				If axis.LogFormat = 1 Then
					axis.Ref.Label.HortAlign = 0
					
					linkedAxis.Ref.Label.HortAlign = 0
				End If
				
			Case 0
				
		End Select
		
	End Sub
	
	Public Sub SetOppositeAxisScales(ByRef firstAxis As PlotStructures.AxisParmsType, ByRef secondAxis As PlotStructures.AxisParmsType)
		
		' Each axis records the scale and base id of its partner. Both sides are assigned, so one
		' call is enough for the pair.
		firstAxis.ScaleOpposite = secondAxis.Scale
		
		firstAxis.LogBaseIdOpposite = secondAxis.LogBaseId
		
		secondAxis.ScaleOpposite = firstAxis.Scale
		
		secondAxis.LogBaseIdOpposite = firstAxis.LogBaseId
		
	End Sub
	
	Public Sub GetDefaultRange(ByVal minimum As Double, ByVal maximum As Double, ByRef lower As Double, ByRef upper As Double)
		
		' Fills a missing end by stepping one unit from the known end. For example, minimum
		' missing and maximum 5 gives lower 4 and upper 5, and both missing gives 0 to 1.
		If minimum = -1.7E+308 Then
			If maximum = -1.7E+308 Then
				
				lower = 0
				
				upper = 1
			Else
				
				upper = maximum
				
				lower = upper - 1
			End If
		ElseIf maximum = -1.7E+308 Then
			
			lower = minimum
			
			upper = lower + 1
		Else
			
			lower = minimum
			
			upper = maximum
		End If
		
		' The pair is then handed to Smoothing.OrderRange by reference as the last step.
		Smoothing.OrderRange(lower, upper)
		
	End Sub
	
	Public Function TransformAxisValue(ByVal value As Object, ByVal scale As Integer, ByVal logBaseId As Integer) As Double
		' Non-numeric input, or a scale other than 1 or 2, returns the missing-value marker
		' unchanged.
		Dim result As Double = -1.7E+308
		
		If IsNumeric(value) Then
			
			Select Case scale
				
				Case 1
					
					result = CDbl(value)
					
				Case 2
					
					' Option Strict Off lets the Object value be compared and passed directly
					' here. The marker is passed through, and any other non-positive value becomes
					' -9.
					If value > 0 Then
						
						result = MathHelper.LogBase(value, logBaseId + 2)
						
					ElseIf value = -1.7E+308 Then
						
						result = -1.7E+308
						
					Else
						
						result = -9
						
					End If
					
			End Select
			
		End If
		
		TransformAxisValue = result
		
	End Function
	
	Public Sub DrawExtraLines(ByVal direction As Integer, ByVal meta As PlotStructures.MetaType, ByVal lineCount As Integer, ByVal lines() As PlotStructures.ExtraLineStructure, ByVal lineEnds() As PlotStructures.LineAddEndsType, ByVal yAxis As PlotStructures.AxisParmsType, ByVal xAxis As PlotStructures.AxisParmsType, ByVal symbols As PlotStructures.SymbolGroupsStructure, ByRef gr As System.Drawing.Graphics)
		Dim k As Integer
		Dim xStart As Integer
		Dim xPos As Integer
		Dim yStart As Integer
		Dim yEnd As Integer
		Dim yPos As Integer
		Dim xEnd As Integer
		
		' The arrays are indexed from 1 to lineCount, matching the layout that BuildExtraLines
		' produces. Each call draws only the active lines of the requested direction.
		For k = 1 To lineCount
			
			If Not (lines(k).Active = 0) And lines(k).LineDirection = direction Then
				
				Select Case lines(k).LineDirection
					
					' Direction 3 keeps x fixed at the line value and spans y from the axis
					' minimum to the maximum. Assigning to Integer rounds the pixel positions.
					Case 3
						
						yStart = TransformAxisValue(yAxis.Ref.Minimum, yAxis.Scale, yAxis.LogBaseId) * meta.SlopeY + meta.InterceptY
						
						yEnd = TransformAxisValue(yAxis.Ref.Maximum, yAxis.Scale, yAxis.LogBaseId) * meta.SlopeY + meta.InterceptY
						
						' The ends grow by the plot extension plus the per-line extra. For
						' example, a start pixel of 300 with ExtendYTop 5 and AddToStart 3 becomes
						' 308.
						yStart = yStart + (meta.ExtendYTop + lineEnds(k).AddToStart)
						
						yEnd = yEnd - (meta.ExtendYBottom + lineEnds(k).AddToEnd)
						
						xPos = TransformAxisValue(lines(k).Value, xAxis.Scale, xAxis.LogBaseId) * meta.SlopeX + meta.InterceptX
						
						' The line is drawn only if both y ends and the x position pass
						' IsWithinRange against the axis box.
						If IsWithinRange(yStart, meta.AxisBottom, meta.AxisTop) Then
							
							If IsWithinRange(yEnd, meta.AxisBottom, meta.AxisTop) Then
								
								If IsWithinRange(xPos, meta.AxisLeft, meta.AxisRight) Then
									
									AxisTickCalculator.DrawLine(3, xPos, yStart, xPos, yEnd, lines(k).Line, symbols, gr)
									
								End If
							End If
						End If
						
					' Direction 5 is the mirror case: y stays fixed at the line value, and x runs
					' from the axis minimum to the maximum, widened by the left and right
					' extensions.
					Case 5
						
						yPos = TransformAxisValue(lines(k).Value, yAxis.Scale, yAxis.LogBaseId) * meta.SlopeY + meta.InterceptY
						
						xStart = TransformAxisValue(xAxis.Ref.Minimum, xAxis.Scale, xAxis.LogBaseId) * meta.SlopeX + meta.InterceptX
						
						xEnd = TransformAxisValue(xAxis.Ref.Maximum, xAxis.Scale, xAxis.LogBaseId) * meta.SlopeX + meta.InterceptX
						
						xStart = xStart - (meta.ExtendXLeft + lineEnds(k).AddToStart)
						
						xEnd = xEnd + (meta.ExtendXRight + lineEnds(k).AddToEnd)
						
						If IsWithinRange(yPos, meta.AxisBottom, meta.AxisTop) Then
							
							If IsWithinRange(xStart, meta.AxisLeft, meta.AxisRight) Then
								
								If IsWithinRange(xEnd, meta.AxisLeft, meta.AxisRight) Then
									
									AxisTickCalculator.DrawLine(5, xStart, yPos, xEnd, yPos, lines(k).Line, symbols, gr)
									
								End If
							End If
						End If
						
				End Select
				
			End If
			
		Next k
		
	End Sub
	
	Public Sub DrawTextAtLocation(ByVal textLine As PlotStructures.TextLineStructure, ByVal yAxis As PlotStructures.AxisParmsType, ByVal xAxis As PlotStructures.AxisParmsType, ByVal meta As PlotStructures.MetaType, ByVal index As Integer, ByRef gr As System.Drawing.Graphics)
		Dim xPixel As Integer
		Dim yPixel As Integer
		Dim minX As Single
		Dim maxX As Single
		Dim minY As Single
		Dim maxY As Single
		Dim xValue As Double
		Dim yValue As Double
		Dim textHeight As Single
		Dim textWidth As Single
		
		' Only a text line whose Active value is exactly 1 is placed.
		If textLine.Active = 1 Then
			
			' The bounds are taken with Min2 and Max2 so the box check works whichever way the
			' pixel axes run.
			minX = MathHelper.Min2(meta.AxisLeft, meta.AxisRight)
			
			maxX = MathHelper.Max2(meta.AxisLeft, meta.AxisRight)
			
			minY = MathHelper.Min2(meta.AxisBottom, meta.AxisTop)
			
			maxY = MathHelper.Max2(meta.AxisBottom, meta.AxisTop)
			
			If IsNumeric(textLine.LocationH) Then
				
				xValue = TransformAxisValue(CDbl(textLine.LocationH), xAxis.Scale, xAxis.LogBaseId)
			Else
				
				' A non-numeric location falls back to the midpoint of the axis Minimum and
				' Maximum.
				xValue = (xAxis.Ref.Minimum + xAxis.Ref.Maximum) / 2
			End If
			
			If IsNumeric(textLine.LocationV) Then
				
				yValue = TransformAxisValue(CDbl(textLine.LocationV), yAxis.Scale, yAxis.LogBaseId)
			Else
				
				yValue = (yAxis.Ref.Minimum + yAxis.Ref.Maximum) / 2
			End If
			
			xPixel = TextMeasure.ValueToPixel(xValue, xValue, xAxis.Intercept, xAxis.Slope)
			
			yPixel = TextMeasure.ValueToPixel(yValue, yValue, yAxis.Intercept, yAxis.Slope)
			
			' Text whose anchor falls outside the axis box is skipped entirely. Otherwise the text
			' is measured first and then drawn, shifted by ShiftH and ShiftV.
			If minX <= xPixel And xPixel <= maxX And minY <= yPixel And yPixel <= maxY Then
				
				TextMeasure.MeasureText(textLine, textWidth, textHeight, gr)
				
				DrawRotatedTextLine(textLine, textWidth, textHeight, xPixel + textLine.ShiftH, yPixel - textLine.ShiftV, 4, gr)
			End If
			
		End If
		
	End Sub
	
	Public Sub BuildExtraLines(ByRef lineCount As Integer, ByRef lines() As PlotStructures.ExtraLineStructure, ByRef lineEnds() As PlotStructures.LineAddEndsType, ByRef vertLine1 As PlotStructures.Line1Type, ByRef vertLine2 As PlotStructures.Line1Type, ByRef horzLine1 As PlotStructures.Line1Type, ByRef horzLine2 As PlotStructures.Line1Type)
		Dim count As Integer
		Dim capacity As Integer
		Dim parseMessage As String
		Dim valueCount As Integer
		Dim values1() As Double
		Dim i1 As Integer
		Dim values2() As Double
		Dim i2 As Integer
		Dim values3() As Double
		Dim i3 As Integer
		Dim values4() As Double
		Dim i4 As Integer
		
		capacity = 1000
		
		count = 0
		
		ReDim lines(capacity)
		
		ReDim lineEnds(capacity)
		
		' The same parse settings are used for all four specifications. valueCount is reused, so
		' each loop below runs only over the values of its own parse.
		SeriesSpecParser.ParseValueList(vertLine1.Txt, StringTable.GetResourceString(172963), -1.7E+308, 1.7E+308, valueCount, values1, parseMessage)
		
		For i1 = 1 To valueCount
			
			count = count + 1
			
			If count > capacity Then
				
				capacity = capacity + 100
				
				ReDim Preserve lines(capacity)
				
				ReDim Preserve lineEnds(capacity)
			End If
			
			' Each parsed value becomes its own line. It gets a deep clone of the shared line
			' style, so later changes to one entry do not reach the others or the source.
			With lines(count)
				
				.Active = vertLine1.Active
				
				.LineDirection = 3
				
				.Line = DataFileUtils.DeepClone(vertLine1.Line)
				
				.Value = values1(i1)
				
				' The label is a resource prefix followed by the value's default string form.
				.Label = StringTable.GetResourceString(840826) & values1(i1).ToString
				
				lineEnds(count).AddToStart = vertLine1.LineAddEnds.AddToStart
				
				lineEnds(count).AddToEnd = vertLine1.LineAddEnds.AddToEnd
				
			End With
			
		Next i1
		
		' The second vertical specification is appended after the first, so its entries continue
		' the numbering.
		SeriesSpecParser.ParseValueList(vertLine2.Txt, StringTable.GetResourceString(172963), -1.7E+308, 1.7E+308, valueCount, values2, parseMessage)
		
		For i2 = 1 To valueCount
			
			count = count + 1
			
			If count > capacity Then
				
				capacity = capacity + 100
				
				ReDim Preserve lines(capacity)
				
				ReDim Preserve lineEnds(capacity)
			End If
			
			With lines(count)
				
				.Active = vertLine2.Active
				
				.LineDirection = 3
				
				.Line = DataFileUtils.DeepClone(vertLine2.Line)
				
				.Value = values2(i2)
				
				.Label = StringTable.GetResourceString(840857) & values2(i2).ToString
				
				lineEnds(count).AddToStart = vertLine2.LineAddEnds.AddToStart
				
				lineEnds(count).AddToEnd = vertLine2.LineAddEnds.AddToEnd
				
			End With
			
		Next i2
		
		' Both horizontal specifications follow, again appended in order.
		SeriesSpecParser.ParseValueList(horzLine1.Txt, StringTable.GetResourceString(172963), -1.7E+308, 1.7E+308, valueCount, values3, parseMessage)
		
		For i3 = 1 To valueCount
			
			count = count + 1
			
			If count > capacity Then
				
				capacity = capacity + 100
				
				ReDim Preserve lines(capacity)
				
				ReDim Preserve lineEnds(capacity)
			End If
			
			With lines(count)
				
				.Active = horzLine1.Active
				
				.LineDirection = 5
				
				.Line = DataFileUtils.DeepClone(horzLine1.Line)
				
				.Value = values3(i3)
				
				.Label = StringTable.GetResourceString(840888) & values3(i3).ToString
				
				lineEnds(count).AddToStart = horzLine1.LineAddEnds.AddToStart
				
				lineEnds(count).AddToEnd = horzLine1.LineAddEnds.AddToEnd
				
			End With
			
		Next i3
		
		SeriesSpecParser.ParseValueList(horzLine2.Txt, StringTable.GetResourceString(172963), -1.7E+308, 1.7E+308, valueCount, values4, parseMessage)
		
		For i4 = 1 To valueCount
			
			count = count + 1
			
			If count > capacity Then
				
				capacity = capacity + 100
				
				ReDim Preserve lines(capacity)
				
				ReDim Preserve lineEnds(capacity)
			End If
			
			With lines(count)
				
				.Active = horzLine2.Active
				
				.LineDirection = 5
				
				.Line = DataFileUtils.DeepClone(horzLine2.Line)
				
				.Value = values4(i4)
				
				.Label = StringTable.GetResourceString(840919) & values4(i4).ToString
				
				lineEnds(count).AddToStart = horzLine2.LineAddEnds.AddToStart
				
				lineEnds(count).AddToEnd = horzLine2.LineAddEnds.AddToEnd
				
			End With
			
		Next i4
		
		' If no values were parsed, lineCount is 0 and both arrays shrink to hold only index 0.
		lineCount = count
		
		ReDim Preserve lines(lineCount)
		
		ReDim Preserve lineEnds(lineCount)
		
	End Sub
	
	Public Sub PrepareTextLabelPair(ByVal index As Integer, ByRef offsetX As Integer, ByRef offsetY As Integer, ByVal textLine As PlotStructures.TextLineStructure, ByVal gr As System.Drawing.Graphics, ByVal axis As PlotStructures.AxisParmsType, ByVal text As String, ByRef labelPair As PlotStructures.TextLabelPair)
		Dim parts() As String
		Dim mainLength As Integer
		Dim subHeight As Single
		Dim subWidth As Single
		Dim subLength As Integer
		Dim partCount As Integer
		Dim factor As Double
		Dim mainHeight As Single
		Dim mainWidth As Single
		
		' Both halves start as deep clones of textLine, so they inherit its font and rotation
		' without sharing it.
		labelPair.Size = DataFileUtils.DeepClone(textLine)
		
		labelPair.Size2 = DataFileUtils.DeepClone(textLine)
		
		' The pair is active only if the text splits into exactly two parts. Any other count
		' clears Active and leaves the offsets unchanged.
		partCount = SeriesSpecParser.SplitParts(text, StringTable.GetResourceString(260294), parts)
		
		If partCount = 2 Then
			
			labelPair.Active = 1
		Else
			
			labelPair.Active = 0
			
			Exit Sub
		End If
		
		labelPair.Size.Text = parts(1)
		
		labelPair.Size2.Text = parts(2)
		
		mainLength = parts(1).Length
		
		subLength = parts(2).Length
		
		' The second part is drawn at 70% of the first part's font size.
		labelPair.Size2.Font.Size = labelPair.Size2.Font.Size * 0.7
		
		TextMeasure.MeasureText(labelPair.Size, mainWidth, mainHeight, gr)
		
		TextMeasure.MeasureText(labelPair.Size2, subWidth, subHeight, gr)
		
		' The offset uses 85% of the first part's width when that part has two characters, and 80%
		' otherwise.
		If mainLength = 2 Then
			
			factor = 0.85
		Else
			
			factor = 0.8
		End If
		
		' The offset runs along the text's rotation. For example, with mainWidth 40, factor 0.8
		' and a cosine of 1, offsetX becomes 32. The y component is negated, as for a pixel y axis
		' that points down.
		offsetX = mainWidth * ConnectorMath.Cosine(labelPair.Size.Rotation) * factor
		
		offsetY = -mainWidth * ConnectorMath.Sine(labelPair.Size.Rotation) * factor
		
	End Sub
	
End Module
