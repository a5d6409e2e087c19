' Turns selection codes into subheadings sent to ArgumentBridge.AddFirstSubheading, and builds the
' working correlation matrix in rho.RhoMat from the time points in timeInfo. Each label writer
' picks resource strings by selection, sometimes splicing in a panel's first Values2 entry, and
' writes nothing for codes it does not list. BuildCorrelationMatrix chooses a structure from
' rho.InType, sizes RhoMat one larger than timeInfo.M in each dimension, fills only indices 1 to M
' and sets a unit diagonal. Several structures rescale raw times onto an evenly spaced axis before
' measuring distances.
Option Strict Off
Option Explicit On

Module CorrelationMatrixBuilder

    ''' <summary>
    ''' Every heading here shares one resource; selection 1 puts the panel's first Values2 entry
    ''' between two resources, and a selection outside 0 to 5 writes nothing.
    ''' </summary>
    Public Sub WriteSingleLabel(ByRef selection As Integer, ByRef panel As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)
        Select Case selection
            Case 0
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1922860), 0, he, 3)
            Case 1
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1922901) & panel.Values2(0) & StringTable.GetResourceString(304762), 0, he, 3)
            Case 2
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1922968), 0, he, 3)
            Case 3
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1923007), 0, he, 3)
            Case 4
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1923044), 0, he, 3)
            Case 5
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, StringTable.GetResourceString(1923069), 0, he, 3)
        End Select
    End Sub


    ''' <summary>
    ''' Selection 1 reads the first panel's value, 2 the second's, and 0 uses text alone; other
    ''' codes write nothing.
    ''' </summary>
    Public Sub WriteDoubleLabel(ByRef selection As Integer, ByRef firstPanel As PanelObjects.PanelObjType, ByRef secondPanel As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)
        Select Case selection
            Case 0
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923128), 0, StringTable.GetResourceString(1923165), 0, he, 3)
            Case 1
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923128), 0, StringTable.GetResourceString(1923194) & firstPanel.Values2(0) & StringTable.GetResourceString(304762), 0, he, 3)
            Case 2
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923128), 0, StringTable.GetResourceString(1923263) & secondPanel.Values2(0) & StringTable.GetResourceString(304762), 0, he, 3)
        End Select
    End Sub


    ''' <summary>
    ''' Selections 4, 6 and 8 append one panel value with no trailing resource, and 5 joins the
    ''' second and third panels' values around a middle resource; codes outside 0 to 8 write
    ''' nothing.
    ''' </summary>
    Public Sub WriteQuadLabel(ByRef selection As Integer, ByRef firstPanel As PanelObjects.PanelObjType, ByRef secondPanel As PanelObjects.PanelObjType, ByRef thirdPanel As PanelObjects.PanelObjType, ByRef fourthPanel As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)
        Select Case selection
            Case 0
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903290), 0, he, 3)
            Case 1
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903357), 0, he, 3)
            Case 2
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903444), 0, he, 3)
            Case 3
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903539), 0, he, 3)
            Case 4
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903582) & firstPanel.Values2(0), 0, he, 3)
            Case 5
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903693) & secondPanel.Values2(0) & StringTable.GetResourceString(1903770) & thirdPanel.Values2(0), 0, he, 3)
            Case 6
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903815) & fourthPanel.Values2(0), 0, he, 3)
            Case 7
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903896), 0, he, 3)
            Case 8
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(994361), 0, StringTable.GetResourceString(1903981) & firstPanel.Values2(0), 0, he, 3)
        End Select
    End Sub


    ''' <summary>
    ''' Selections 2, 5 and 6 add a second subheading chosen by subSelection, so they can emit two
    ''' lines; 3, 4 and unknown codes write nothing, and only 6 accepts subSelection 3, which has
    ''' its own heading resource.
    ''' </summary>
    Public Sub WriteNestedLabel(ByRef selection As Integer, ByRef subSelection As Integer, ByRef panel As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)
        Select Case selection
            Case 0
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1923359), 0, he, 3)
            Case 1
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1923390), 0, he, 3)
            Case 2
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1923479), 0, he, 3)
                Select Case subSelection
                    Case 0
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923581), 0, he, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923620), 0, he, 3)
                    Case 2
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923675), 0, he, 3)
                End Select
            Case 5
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1923790), 0, he, 3)
                Select Case subSelection
                    Case 0
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923581), 0, he, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923620), 0, he, 3)
                    Case 2
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923675), 0, he, 3)
                End Select
            Case 6
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1923845), 0, he, 3)
                Select Case subSelection
                    Case 0
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923581), 0, he, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923620), 0, he, 3)
                    Case 2
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923536), 0, StringTable.GetResourceString(1923675), 0, he, 3)
                    Case 3
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923962), 0, StringTable.GetResourceString(1924007), 0, he, 3)
                End Select
            Case 7
                ' This case closes the panel value with a different trailing resource than the
                ' other label writers use.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1923326), 0, StringTable.GetResourceString(1924066) & panel.Values2(0) & StringTable.GetResourceString(87409), 0, he, 3)
        End Select
    End Sub

	''' <summary>
	''' ErrFlag and ErrMsg are cleared first, so an error left from an earlier call does not outlive
	''' a successful build. An InType with no branch here leaves RhoMat and M as they were.
	''' </summary>
	Friend Sub BuildCorrelationMatrix(ByRef timeInfo As StatisticsModule.GeeTimeType, ByRef rho As StatisticsModule.GeeRhoType)
		rho.ErrFlag = 0
		rho.ErrMsg = ""
		Select Case rho.InType
			' Every off-diagonal entry gets the same RhoValue, whatever the time gap.
			Case 0
				rho.M = timeInfo.M
				' ReDim zeroes the array, so entries the loops skip stay 0, and row and column 0
				' are never written.
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				For i = 1 To rho.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							rho.RhoMat(i, j) = rho.RhoValue
						End If
					Next j
				Next i
			' Only neighbours one index apart get RhoValue. For M = 3, entries (1,3) and (3,1)
			' keep the zero from ReDim.
			Case 1
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				For i = 1 To rho.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						ElseIf System.Math.Abs(i - j) = 1 Then
							rho.RhoMat(i, j) = rho.RhoValue
						End If
					Next j
				Next i
			' Entries up to two indices apart get RhoValue, so for M = 4 only (1,4) and (4,1) stay
			' 0.
			Case 2
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				For i = 1 To rho.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						ElseIf System.Math.Abs(i - j) <= 2 Then
							rho.RhoMat(i, j) = rho.RhoValue
						End If
					Next j
				Next i
			' The entry is |RhoValue| raised to the distance between the two rescaled time
			' positions.
			Case 3
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				Dim origin As Double = 1
				' The first and last times set the span. A zero span is replaced by 1 so the scale
				' factor stays finite when those times coincide.
				Dim span As Double = System.Math.Abs(timeInfo.Times(1) - timeInfo.Times(rho.M))
				If span = 0.0# Then
					span = 1.0#
				End If
				' The scale maps the span onto M - 1 units, so evenly spaced times land one unit
				' apart. Times 0, 2, 4 give span 4, scale 0.5 and positions 1, 2, 3. With RhoValue
				' 0.5, entry (1,3) is 0.5^2 = 0.25.
				Dim scale As Double = (rho.M - 1.0#) / span
				For i = 1 To rho.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							Dim xi As Double = origin + scale * timeInfo.Times(i)
							Dim xj As Double = origin + scale * timeInfo.Times(j)
							Dim distance As Double = System.Math.Abs(xi - xj)
							' Zero is set directly because Pow(0, 0) is 1, which would give full
							' correlation to two points with equal times.
							If rho.RhoValue = 0.0# Then
								rho.RhoMat(i, j) = 0.0#
							Else
								rho.RhoMat(i, j) = System.Math.Pow(System.Math.Abs(rho.RhoValue), distance)
							End If
						End If
					Next j
				Next i
			' Positions are further mapped by (x - 1)/(M - 1) onto 0 to 1, so the two end points
			' are distance 1 apart whenever their times differ. Times 0, 2, 4 give 0, 0.5, 1 and
			' entry (1,3) = |RhoValue|.
			Case 7
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				Dim origin As Double = 1
				Dim span As Double = System.Math.Abs(timeInfo.Times(1) - timeInfo.Times(rho.M))
				If span = 0.0# Then
					span = 1.0#
				End If
				Dim scale As Double = (rho.M - 1.0#) / span
				For i = 1 To rho.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							Dim xi As Double = origin + scale * timeInfo.Times(i)
							' This division is reached only off the diagonal, which needs M of at
							' least 2, so the divisor is never zero.
							xi = (xi - 1.0#) / (rho.M - 1)
							Dim xj As Double = origin + scale * timeInfo.Times(j)
							xj = (xj - 1.0#) / (rho.M - 1)
							Dim distance As Double = System.Math.Abs(xi - xj)
							If rho.RhoValue = 0.0# Then
								rho.RhoMat(i, j) = 0.0#
							Else
								rho.RhoMat(i, j) = System.Math.Pow(System.Math.Abs(rho.RhoValue), distance)
							End If
						End If
					Next j
				Next i
			' Raw time gaps feed a linear exponent here, not rescaled positions. The slope and
			' intercept put the exponent at 1 for a gap equal to BasePct and at Theta for a gap of
			' 1. Theta 3 with BasePct 0.5 gives slope 4 and intercept -1.
			Case 5
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim intercept As Double
				Dim slope As Double = (rho.Theta - 1.0#) / (1.0# - rho.BasePct)
				intercept = 1.0# - slope * rho.BasePct
				Dim i As Integer
				Dim j As Integer
				Dim exponent As Double
				For i = 1 To rho.M
					' Only the lower triangle is computed, and each entry is copied to its mirror
					' so the matrix stays symmetric.
					For j = 1 To i
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							If rho.RhoValue = 0.0# Then
								rho.RhoMat(i, j) = 0.0#
							Else
								exponent = System.Math.Abs(timeInfo.Times(i) - timeInfo.Times(j))
								exponent = intercept + slope * exponent
								rho.RhoMat(i, j) = System.Math.Pow(rho.RhoValue, exponent)
							End If
							rho.RhoMat(j, i) = rho.RhoMat(i, j)
						End If
					Next j
				Next i
			' Distances are rescaled as in case 3 and then raised to Theta, giving
			' |RhoValue|^(distance^Theta). Positions 1 and 3 with Theta 2 give exponent 4, so
			' RhoValue 0.5 becomes 0.0625.
			Case 4
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim scale As Double
				Dim origin As Double = 1
				Dim span As Double = System.Math.Abs(timeInfo.Times(1) - timeInfo.Times(rho.M))
				If span = 0.0# Then
					span = 1.0#
				End If
				scale = (rho.M - 1.0#) / span
				Dim i As Integer
				Dim j As Integer
				Dim distance As Double
				Dim exponent As Double
				Dim xj As Double
				Dim xi As Double
				' The outer bound is timeInfo.M and the inner bound is rho.M; they are equal
				' because rho.M was just assigned.
				For i = 1 To timeInfo.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							xi = origin + scale * timeInfo.Times(i)
							xj = origin + scale * timeInfo.Times(j)
							distance = System.Math.Abs(xi - xj)
							' Equal times give zero distance, which yields exponent 0 and then an
							' entry of 1 without calling Pow on a zero base.
							If distance <> 0.0# Then
								exponent = System.Math.Pow(System.Math.Abs(xi - xj), rho.Theta)
							Else
								exponent = 0.0#
							End If
							If rho.RhoValue = 0.0# Then
								rho.RhoMat(i, j) = 0.0#
							ElseIf exponent = 0.0# Then
								rho.RhoMat(i, j) = 1.0#
							Else
								rho.RhoMat(i, j) = System.Math.Pow(System.Math.Abs(rho.RhoValue), exponent)
							End If
						End If
					Next j
				Next i
			' This branch never writes RhoMat. It only compares rho.M with timeInfo.M, and on a
			' mismatch it sets ErrFlag to 1, fills ErrMsg and returns.
			Case 6
				If rho.M <> timeInfo.M Then
					rho.ErrFlag = 1
					rho.ErrMsg = StringTable.GetResourceString(1924183)
					Exit Sub
				End If
			' This case joins case 7's 0-to-1 positions with case 4's Theta power. For times 0, 2,
			' 4 the end points are distance 1 apart, so the exponent is 1 for any Theta and entry
			' (1,3) is |RhoValue|.
			Case 8
				rho.M = timeInfo.M
				ReDim rho.RhoMat(rho.M, rho.M)
				Dim i As Integer
				Dim j As Integer
				Dim origin As Double = 1
				Dim scale As Double
				Dim span As Double = System.Math.Abs(timeInfo.Times(1) - timeInfo.Times(rho.M))
				If span = 0.0# Then
					span = 1.0#
				End If
				scale = (rho.M - 1.0#) / span
				Dim distance As Double
				Dim exponent As Double
				Dim xj As Double
				Dim xi As Double
				For i = 1 To timeInfo.M
					For j = 1 To rho.M
						If i = j Then
							rho.RhoMat(i, i) = 1.0#
						Else
							xi = origin + scale * timeInfo.Times(i)
							xi = (xi - 1.0#) / (rho.M - 1)
							xj = origin + scale * timeInfo.Times(j)
							xj = (xj - 1.0#) / (rho.M - 1)
							distance = System.Math.Abs(xi - xj)
							If distance <> 0.0# Then
								exponent = System.Math.Pow(System.Math.Abs(xi - xj), rho.Theta)
							Else
								exponent = 0.0#
							End If
							If rho.RhoValue = 0.0# Then
								rho.RhoMat(i, j) = 0.0#
							ElseIf exponent = 0.0# Then
								rho.RhoMat(i, j) = 1.0#
							Else
								rho.RhoMat(i, j) = System.Math.Pow(System.Math.Abs(rho.RhoValue), exponent)
							End If
						End If
					Next j
				Next i
		End Select
	End Sub
End Module
