' Computes tick positions, tick labels, decimal places and minor ticks for plot axes, along with
' small helpers for fills, pens, lines, markers and text. LoadAxisSettings parses an axis's text
' limits into numbers, with -1.7E+308 marking a limit as unset. LayoutAxis then dispatches on
' Scale and MajorType to ScaleLinearAxis, SpreadEvenTicks, StepMajorUnits or LabelDataRange, which
' fill RefValue and RefLab and call GetDecimalPlaces to size the labels. Label measurement
' follows, then BuildMinorTicks, FilterMinorTicks or SetLogMinorTicks, which read those majors.
' Arrays passed between these routines are indexed from 1, with element 0 unused.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports GroupSequential.PlotStructures

Module AxisTickCalculator

    ''' <summary>
    ''' Chooses how many decimal places the labels for DataArray(1..b) need; a is not read. Values
    ''' that are all whole numbers within Integer range, or whose span from first to last exceeds
    ''' 100, get 0. Otherwise it searches from 10 places downward for the largest count at which
    ''' some formatted value's last character differs from resource string 2675. If none differs
    ''' down to 1, the result stays 11.
    ''' </summary>
    Public Function GetDecimalPlaces(ByVal a As Integer, ByVal b As Integer, ByVal DataArray() As Double) As Integer

        ' Starts True and is cleared by the first value that is fractional or too large for an
        ' Integer, which also ends the scan.
        Dim DataIsAllInteger As Boolean = True
        ' With no values there is nothing to format, so 0 is returned at once.
        If (b = 0) Then
            GetDecimalPlaces = 0
        Else
            For k As Integer = 1 To b Step 1
                ' A value must fit in Integer range before the CInt below, since CInt raises
                ' OverflowException outside it; the test is made on the absolute value.
                If ((Math.Abs(DataArray(k)) < 2.147483647E+09) And (Math.Abs(DataArray(k)) > -2.147483648E+09)) Then
                    ' A value counts as integral when subtracting its rounded Integer from its
                    ' absolute value leaves exactly 0: 3.0 passes, while 3.25 leaves 0.25 and
                    ' fails.
                    If MathHelper.SafeAdd(Math.Abs(DataArray(k)), -CInt(Math.Abs(DataArray(k)))) = 0 Then

                    Else
                        DataIsAllInteger = False
                        Exit For
                    End If
                Else
                    DataIsAllInteger = False
                    Exit For
                End If
            Next
            ' A spread of more than 100 between the first and last value forces 0 decimals even
            ' for fractional data; 0.5 to 150.5 spans 150, so the labels become whole numbers.
            If Math.Abs(DataArray(b) - DataArray(1)) > 100 Then
                DataIsAllInteger = True
            End If

            If (DataIsAllInteger) Then
                GetDecimalPlaces = 0
            Else
                ' 11 is the result when no count from 10 down to 1 stops the search below.
                GetDecimalPlaces = 11
                Dim numsigs As Integer = 10
                Dim n1 As Integer
                ' Tries 10, 9 and so on down to 1 place, and stops at the first count where any
                ' value's formatted text ends in a character other than the resource string, so
                ' the result is the largest such count.
                While ((numsigs >= 1))
                    Dim TempFormat As String = Smoothing.BuildFormatString(numsigs, 20, True)
                    Dim TestOutsideSigs As Boolean = True
                    For n1 = 1 To b
                        Dim formattedValue As String = Format(DataArray(n1), TempFormat)
                        Dim NumCharacters As Integer = formattedValue.Length
                        ' One value whose formatted text ends differently is enough to settle
                        ' numsigs for the whole list.
                        If Right(formattedValue, 1) <> StringTable.GetResourceString(2675) Then
                            TestOutsideSigs = False
                            GetDecimalPlaces = numsigs
                            Exit For
                        End If
                    Next n1
                    If TestOutsideSigs = False Then
                        Exit While
                    Else
                        numsigs = numsigs - 1
                    End If
                End While

                ' Reaching 10 means the search could not narrow the places, so the count is
                ' derived from the average spacing of the values instead.
                If (GetDecimalPlaces = 10) Then

                    Dim Intlog As Integer
                    Dim datamean As Double = 0.0#
                    ' The sum of successive differences telescopes to DataArray(b) - DataArray(1)
                    ' and is then divided by b; for b = 5 running from 0 to 0.04 the mean is
                    ' 0.008.
                    For i As Integer = 2 To b
                        datamean = datamean + DataArray(i) - DataArray(i - 1)
                    Next
                    datamean = datamean / b
                    ' Floor of the base-10 logarithm from SafeLog10: a mean of 0.008 gives about
                    ' -2.1, so Intlog is -3 and the result is 4 places. Means of 1 or more give 2
                    ' places, and the count is capped at 10.
                    Intlog = CInt(Math.Floor(MathHelper.SafeLog10(datamean)))
                    If (Intlog >= 0) Then
                        GetDecimalPlaces = 2
                    Else
                        GetDecimalPlaces = Math.Abs(Intlog) + 1
                        If (GetDecimalPlaces > 10) Then GetDecimalPlaces = 10
                    End If

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Lets the user edit a fill in the modal fill-color dialog. The form's FillParameters receives
    ''' the incoming structure through DataFileUtils.DeepClone, and the edited structure is cloned
    ''' back into FillParamTemp only when CancelClick is false, so a cancelled dialog leaves the
    ''' caller's fill as it was. The form is disposed afterwards whatever the user chose.
    ''' </summary>
    Public Sub EditFill(ByRef FillParamTemp As FillStructure)
        Dim fillform1 As Pass2023.FillColorFrm

        fillform1 = AppHost.AxisDialogs.GetFillColorFrm()
        fillform1.FillParameters = CType(DataFileUtils.DeepClone(FillParamTemp), FillStructure)

        ' ShowDialog blocks until the dialog closes, so CancelClick and FillParameters read below
        ' hold the user's final choice.
        AppHost.AxisDialogs.GetFillColorFrm().ShowDialog()

        If Not AppHost.AxisDialogs.GetFillColorFrm().CancelClick Then
            FillParamTemp = CType(DataFileUtils.DeepClone(AppHost.AxisDialogs.GetFillColorFrm().FillParameters), FillStructure)
        End If

        AppHost.AxisDialogs.GetFillColorFrm().Dispose()

    End Sub

    ''' <summary>
    ''' Returns a power-of-ten factor that, multiplied by a positive b, moves it into the band from
    ''' 10 to 100. Examples: 0.03 gives 1000 (30), 5 gives 10 (50), 500 gives 0.1 (50) and 3E7 gives
    ''' 1E-6 (30). Zero, a negative b, and any a other than 0 or 1 give 1.
    ''' </summary>
    Public Function GetNiceMagnitude(ByVal a As Integer, ByVal b As Double) As Double

        GetNiceMagnitude = 1.0#

        Select Case a

            ' Mode 0 uses strict upper bounds, so an exact power of ten goes to the bottom of the
            ' band: 10 gets factor 1 and stays 10, and 1000 gets 0.01 and becomes 10.
            Case 0
                If (b > 0) Then

                    ' Below 1 the factor is 10^(1 - floor(log10 b)), which shifts the first
                    ' significant digit into the tens place; 0.099 gives 10^3, so 99.
                    If (b < 1.0#) Then
                        Dim exponent As Integer
                        exponent = CInt(Math.Floor(MathHelper.SafeLog10(b)))
                        GetNiceMagnitude = 10 ^ (1 - exponent)
                    Else
                        ' Exactly 1 is scaled to 100 in both modes.
                        If (b = 1.0#) Then
                            GetNiceMagnitude = 100.0#
                        Else
                            Select Case b
                                Case Is < 10.0#
                                    GetNiceMagnitude = 10.0#
                                Case Is < 100.0#
                                    GetNiceMagnitude = 1.0#
                                Case Is < 1000.0#
                                    GetNiceMagnitude = 0.1#
                                Case Is < 10000.0#
                                    GetNiceMagnitude = 0.01#
                                Case Is < 100000.0#
                                    GetNiceMagnitude = 0.001#
                                Case Is < 1000000.0#
                                    GetNiceMagnitude = 0.0001#
                                Case Is < 10000000.0#
                                    GetNiceMagnitude = 0.00001#
                                ' From 1E7 upward the same logarithm formula as for small values
                                ' takes over.
                                Case Else
                                    Dim exponent As Integer
                                    exponent = CInt(Math.Floor(MathHelper.SafeLog10(b)))
                                    GetNiceMagnitude = 10 ^ (1 - exponent)
                            End Select

                        End If
                    End If
                End If

            ' Mode 1 uses inclusive bounds, so exact powers of ten go to the top of the band: 10
            ' gets factor 10 (100) and 1000 gets 0.1 (100), where mode 0 would give 1 and 0.01.
            Case 1
                If (b > 0) Then
                    If (b < 1.0#) Then
                        Dim exponent As Integer
                        exponent = CInt(Math.Floor(MathHelper.SafeLog10(b)))
                        GetNiceMagnitude = 10 ^ (1 - exponent)
                    Else
                        If (b = 1.0#) Then
                            GetNiceMagnitude = 100.0#
                        Else
                            Select Case b
                                Case Is <= 10.0#
                                    GetNiceMagnitude = 10.0#
                                Case Is <= 100.0#
                                    GetNiceMagnitude = 1.0#
                                Case Is <= 1000.0#
                                    GetNiceMagnitude = 0.1#
                                Case Is <= 10000.0#
                                    GetNiceMagnitude = 0.01#
                                Case Is <= 100000.0#
                                    GetNiceMagnitude = 0.001#
                                Case Is <= 1000000.0#
                                    GetNiceMagnitude = 0.0001#
                                Case Is <= 10000000.0#
                                    GetNiceMagnitude = 0.00001#
                                Case Else
                                    Dim exponent As Integer
                                    exponent = CInt(Math.Floor(MathHelper.SafeLog10(b)))
                                    GetNiceMagnitude = 10 ^ (1 - exponent)
                            End Select

                        End If
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Derives the four ShowAxis flags from two axes' Active settings: the bottom axis's line and
    ''' reference settings set ShowAxisLeft and ShowAxisRight, and the left axis's set
    ''' ShowAxisBottom and ShowAxisTop. MapAxisSides holds the encoding.
    ''' </summary>
    Public Sub SyncAxisVisibility(ByRef PlotType As ScatterPlotType)
        MapAxisSides(PlotType.AxisBottom.Line.Active, PlotType.AxisBottom.Ref.Active, PlotType.Meta.ShowAxisLeft, PlotType.Meta.ShowAxisRight)
        MapAxisSides(PlotType.AxisLeft.Line.Active, PlotType.AxisLeft.Ref.Active, PlotType.Meta.ShowAxisBottom, PlotType.Meta.ShowAxisTop)
    End Sub

    ''' <summary>
    ''' Returns NumTicks × 11 / 6 plus an extra amount that grows with NumTicks, rounded by CInt to
    ''' the nearest Integer with ties to even. For 10 ticks, 18.33 plus 2 gives 20; for 60 ticks,
    ''' 110 plus 5 gives 115. Zero or negative counts fall into Case Else and add 6.
    ''' </summary>
    Public Function EstimateTickSpacing(ByVal NumTicks As Integer) As Integer
        Dim Extra As Integer
        Select Case NumTicks
            Case 1 To 7
                Extra = 1
            Case 8 To 15
                Extra = 2
            Case 16 To 29
                Extra = 3
            Case 30 To 50
                Extra = 4
            Case 51 To 100
                Extra = 5
            Case Else
                Extra = 6
        End Select
        EstimateTickSpacing = CInt(NumTicks * 11 / 6 + Extra)
    End Function

    ''' <summary>
    ''' Rewrites Items(1..NumItems) in place, dropping empty strings and keeping the rest in order,
    ''' and sets NumItems to the number that remain. The first pass puts every non-empty entry into
    ''' UniqueItems, so each entry finds itself in the second pass and duplicates are kept: A, "",
    ''' B, A becomes A, B, A with NumItems 3.
    ''' </summary>
    Public Sub BuildUniqueList(ByRef NumItems As Integer, ByRef Items() As String)
        Dim CurrentItem As String
        Dim ItemCount, i, j, UniqueCount As Integer
        ItemCount = NumItems
        ' OldItems holds the caller's original array. ReDim Items below gives Items a new array,
        ' so the loop still reads the old contents through OldItems.
        Dim OldItems() As String = Items
        ' Declared As Object, so the = test below is a late-bound comparison under Option Strict
        ' Off.
        Dim UniqueItems(ItemCount) As Object
        UniqueCount = 0
        For i = 0 To ItemCount - 1
            CurrentItem = OldItems(i + 1)
            If CurrentItem <> "" Then
                UniqueCount = UniqueCount + 1
                UniqueItems(UniqueCount) = CurrentItem
            End If
        Next
        ' Items is rebuilt at full size first and trimmed with ReDim Preserve once the kept count
        ' is known.
        ReDim Items(ItemCount)
        NumItems = 0
        For i = 0 To ItemCount - 1
            CurrentItem = OldItems(i + 1)
            If CurrentItem <> "" Then
                For j = 1 To UniqueCount
                    If CurrentItem = UniqueItems(j) Then
                        NumItems = NumItems + 1
                        Items(NumItems) = CurrentItem
                        Exit For
                    End If
                Next
            End If
        Next
        ReDim Preserve Items(NumItems)
        ReDim UniqueItems(0)
        CurrentItem = ""
    End Sub

    ''' <summary>
    ''' Sets FillParamTemp to a brush type 2 gradient spanning Bounds, with three stops (red at 0,
    ''' yellow at 0.5, blue at 1), centre (50, 50) and angle 45. Color and Position are sized N + 1
    ''' and filled from index 1, the layout GetFillArgb reads; there N = 3 picks stop 2, yellow.
    ''' SolidColor is also set, to AliceBlue.
    ''' </summary>
    Public Sub ApplyDefaultGradient(ByRef Bounds As RectangleF, ByRef FillParamTemp As FillStructure)
        FillParamTemp.SolidColor = Color.AliceBlue
        FillParamTemp.Bounds = Bounds
        FillParamTemp.BrushType = 2
        FillParamTemp.GradientType = 0
        FillParamTemp.Center.X = 50.0#
        FillParamTemp.Center.Y = 50.0#
        FillParamTemp.Angle = 45
        FillParamTemp.Gradient.N = 3
        ReDim FillParamTemp.Gradient.Color(FillParamTemp.Gradient.N)
        FillParamTemp.Gradient.Color(1) = Color.Red
        FillParamTemp.Gradient.Color(2) = Color.Yellow
        FillParamTemp.Gradient.Color(3) = Color.Blue
        ReDim FillParamTemp.Gradient.Position(FillParamTemp.Gradient.N)
        FillParamTemp.Gradient.Position(1) = 0
        FillParamTemp.Gradient.Position(2) = 0.5
        FillParamTemp.Gradient.Position(3) = 1
    End Sub

    ''' <summary>
    ''' Returns a Width × Height bitmap with FillColor in a rectangle inset by Margin on every side;
    ''' the border keeps the transparent pixels a new Bitmap starts with. For 20 × 10 with margin 2,
    ''' the filled area is 16 × 6 at (2, 2). The caller owns the bitmap and must dispose it; the
    ''' Graphics and brush are released here before returning.
    ''' </summary>
    Public Function CreateSwatchBitmap(ByVal Margin As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal FillColor As Color) As Bitmap
        Dim bmp As Bitmap
        Dim br As Brush = New SolidBrush(FillColor)
        bmp = New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.FillRectangle(br, Margin, Margin, Width - 2 * Margin, Height - 2 * Margin)
        g.Dispose()
        br.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Fills ScaleArray(1..NumTicks) with grid values from MinVal to MaxVal. Both ends are scaled
    ''' by GetNiceMagnitude factors (mode 0 for the minimum, mode 1 for the maximum), and the factor
    ''' from MathHelper.Min2 of the two is applied. The scaled range is then moved into the 10 to
    ''' 100 band again so it can be matched against a table of exact ranges with hand-picked tick
    ''' spacings. Ranges not in the table get five ticks at quarter steps.
    ''' </summary>
    Public Sub ComputeGridTicks(ByVal MinVal As Double, ByVal MaxVal As Double, ByRef NumTicks As Integer, ByRef ScaleArray() As Double)
        Dim Ticks() As Double
        Dim ScaledMax, ScaledMin As Double
        ' ScaleFactor is an Object, so the arithmetic below is late-bound under Option Strict Off.
        Dim ScaleFactor As Object
        Dim MaxMagnitude As Double
        ' A MinVal of 0 or below yields a factor of 1, since GetNiceMagnitude rescales only
        ' positive values.
        Dim MinMagnitude As Double = GetNiceMagnitude(0, MinVal)
        MaxMagnitude = GetNiceMagnitude(1, MaxVal)
        ScaleFactor = MathHelper.Min2(MinMagnitude, MaxMagnitude)
        ScaledMax = MaxVal * ScaleFactor
        ScaledMin = MinVal * ScaleFactor
        Dim Range, NiceRange, RangeMagnitude, Multiplier, QuarterStep As Double
        Dim i As Integer
        Range = MathHelper.SafeAdd(ScaledMax, -ScaledMin)
        RangeMagnitude = GetNiceMagnitude(1, Range)
        NiceRange = Range * RangeMagnitude
        ' Cases compare NiceRange as an exact Double, so a range slightly off by rounding, such as
        ' 29.999999, goes to Case Else.
        Select Case NiceRange
            Case 10 : NumTicks = 6 : Ticks = New Double() {0, 2, 4, 6, 8, 10}
            Case 12 : NumTicks = 7 : Ticks = New Double() {0, 2, 4, 6, 8, 10, 12}
            Case 14 : NumTicks = 8 : Ticks = New Double() {0, 2, 4, 6, 8, 10, 12, 14}
            Case 15 : NumTicks = 4 : Ticks = New Double() {0, 5, 10, 15}
            Case 16 : NumTicks = 5 : Ticks = New Double() {0, 4, 8, 12, 16}
            Case 18 : NumTicks = 7 : Ticks = New Double() {0, 3, 6, 9, 12, 15, 18}
            Case 20 : NumTicks = 5 : Ticks = New Double() {0, 5, 10, 15, 20}
            Case 21 : NumTicks = 8 : Ticks = New Double() {0, 3, 6, 9, 12, 15, 18, 21}
            Case 24 : NumTicks = 7 : Ticks = New Double() {0, 4, 8, 12, 16, 20, 24}
            Case 25 : NumTicks = 6 : Ticks = New Double() {0, 5, 10, 15, 20, 25}
            Case 26 : NumTicks = 5 : Ticks = New Double() {0, 6.5, 13, 19.5, 26}
            Case 27 : NumTicks = 10 : Ticks = New Double() {0, 3, 6, 9, 12, 15, 18, 21, 24, 27}
            Case 28 : NumTicks = 5 : Ticks = New Double() {0, 7, 14, 21, 28}
            Case 30 : NumTicks = 7 : Ticks = New Double() {0, 5, 10, 15, 20, 25, 30}
            Case 32 : NumTicks = 5 : Ticks = New Double() {0, 8, 16, 24, 32}
            Case 35 : NumTicks = 8 : Ticks = New Double() {0, 5, 10, 15, 20, 25, 30, 35}
            Case 36 : NumTicks = 7 : Ticks = New Double() {0, 6, 12, 18, 24, 30, 36}
            Case 39 : NumTicks = 4 : Ticks = New Double() {0, 13, 26, 39}
            Case 40 : NumTicks = 5 : Ticks = New Double() {0, 10, 20, 30, 40}
            Case 42 : NumTicks = 8 : Ticks = New Double() {0, 6, 12, 18, 24, 30, 36, 42}
            Case 44 : NumTicks = 5 : Ticks = New Double() {0, 11, 22, 33, 44}
            Case 45 : NumTicks = 4 : Ticks = New Double() {0, 15, 30, 45}
            Case 48 : NumTicks = 7 : Ticks = New Double() {0, 8, 16, 24, 32, 40, 48}
            Case 49 : NumTicks = 8 : Ticks = New Double() {0, 7, 14, 21, 28, 35, 42, 49}
            Case 50 : NumTicks = 6 : Ticks = New Double() {0, 10, 20, 30, 40, 50}
            Case 51 : NumTicks = 4 : Ticks = New Double() {0, 17, 34, 51}
            Case 52 : NumTicks = 5 : Ticks = New Double() {0, 13, 26, 39, 52}
            Case 54 : NumTicks = 7 : Ticks = New Double() {0, 9, 18, 27, 36, 45, 54}
            Case 55 : NumTicks = 6 : Ticks = New Double() {0, 11, 22, 33, 44, 55}
            Case 56 : NumTicks = 8 : Ticks = New Double() {0, 8, 16, 24, 32, 40, 48, 56}
            Case 57 : NumTicks = 4 : Ticks = New Double() {0, 19, 38, 57}
            Case 60 : NumTicks = 7 : Ticks = New Double() {0, 10, 20, 30, 40, 50, 60}
            Case 63 : NumTicks = 8 : Ticks = New Double() {0, 9, 18, 27, 36, 45, 54, 63}
            Case 64 : NumTicks = 5 : Ticks = New Double() {0, 16, 32, 48, 64}
            Case 65 : NumTicks = 6 : Ticks = New Double() {0, 13, 26, 39, 52, 65}
            Case 66 : NumTicks = 7 : Ticks = New Double() {0, 11, 22, 33, 44, 55, 66}
            Case 70 : NumTicks = 8 : Ticks = New Double() {0, 10, 20, 30, 40, 50, 60, 70}
            Case 72 : NumTicks = 7 : Ticks = New Double() {0, 12, 24, 36, 48, 60, 72}
            Case 75 : NumTicks = 6 : Ticks = New Double() {0, 15, 30, 45, 60, 75}
            Case 76 : NumTicks = 5 : Ticks = New Double() {0, 19, 38, 57, 76}
            Case 77 : NumTicks = 8 : Ticks = New Double() {0, 11, 22, 33, 44, 55, 66, 77}
            Case 78 : NumTicks = 7 : Ticks = New Double() {0, 13, 26, 39, 52, 65, 78}
            Case 80 : NumTicks = 5 : Ticks = New Double() {0, 20, 40, 60, 80}
            Case 81 : NumTicks = 4 : Ticks = New Double() {0, 27, 54, 81}
            Case 84 : NumTicks = 7 : Ticks = New Double() {0, 14, 28, 42, 56, 70, 84}
            Case 85 : NumTicks = 6 : Ticks = New Double() {0, 17, 34, 51, 68, 84}
            Case 88 : NumTicks = 5 : Ticks = New Double() {0, 22, 44, 66, 88}
            Case 90 : NumTicks = 7 : Ticks = New Double() {0, 15, 30, 45, 60, 75, 90}
            Case 95 : NumTicks = 6 : Ticks = New Double() {0, 19, 38, 57, 76, 95}
            Case 96 : NumTicks = 7 : Ticks = New Double() {0, 16, 32, 48, 64, 80, 96}
            Case 98 : NumTicks = 8 : Ticks = New Double() {0, 14, 28, 42, 56, 70, 84, 98}
            Case 100 : NumTicks = 6 : Ticks = New Double() {0, 20, 40, 60, 80, 100}
            ' Quarter steps: a NiceRange of 13 gives ticks 0, 3.25, 6.5, 9.75 and 13.
            Case Else
                QuarterStep = NiceRange / 4
                Ticks = New Double(4) {}
                NumTicks = 5
                Ticks(0) = 0
                Ticks(1) = 1 * QuarterStep
                Ticks(2) = 2 * QuarterStep
                Ticks(3) = 3 * QuarterStep
                Ticks(4) = NiceRange
        End Select
        ' ScaleArray is 1-based while Ticks is 0-based, so ScaleArray(i) takes Ticks(i - 1).
        ReDim ScaleArray(NumTicks)
        ' Multiplier undoes both scalings and maps table ticks back to data units. Example: MinVal
        ' 0 and MaxVal 5 give factors 1 and 10, of which the smaller, 1, is applied. The range 5
        ' is scaled by 10 to NiceRange 50, giving six ticks from 0 to 50 by 10, and Multiplier 0.1
        ' makes the interior values 1, 2, 3 and 4.
        If Not (RangeMagnitude = 0) And Not (MaxMagnitude = 0) Then
            Multiplier = (1 / RangeMagnitude) / ScaleFactor
        Else
            Multiplier = 1
        End If
        ' The ends are set to MinVal and MaxVal directly instead of from the table, so the first
        ' and last grid values are exact.
        ScaleArray(1) = MinVal
        ScaleArray(NumTicks) = MaxVal
        For i = 2 To NumTicks - 1
            ScaleArray(i) = MathHelper.SafeAdd(Ticks(i - 1) * Multiplier, MinVal)
        Next
    End Sub

    ''' <summary>
    ''' Gives a fill its defaults once. When Initialized is False, the fill becomes solid black
    ''' (brush type 1) and is marked initialized, so later calls leave user changes in place. A
    ''' two-stop gradient, white at 0 to blue at 1, with centre (50, 50) and angle 0, is also filled
    ''' in, so the gradient arrays are sized even while the brush is solid.
    ''' </summary>
    Public Sub InitDefaultFill(ByRef FillParamTemp As FillStructure)
        If Not (FillParamTemp.Initialized) Then
            FillParamTemp.Initialized = True
            FillParamTemp.SolidColor = Color.Black
            FillParamTemp.BrushType = 1
            FillParamTemp.GradientType = 0
            FillParamTemp.Center.X = 50.0#
            FillParamTemp.Center.Y = 50.0#
            FillParamTemp.Gradient.N = 2
            ReDim FillParamTemp.Gradient.Color(FillParamTemp.Gradient.N)
            FillParamTemp.Gradient.Color(1) = Color.White
            FillParamTemp.Gradient.Color(2) = Color.Blue
            ReDim FillParamTemp.Gradient.Position(FillParamTemp.Gradient.N)
            FillParamTemp.Gradient.Position(1) = 0
            FillParamTemp.Gradient.Position(2) = 1
            FillParamTemp.Angle = 0
        End If

    End Sub

    ''' <summary>
    ''' For each group from 1 to PlotType.PD.NumGroups, sets the symbol's Fontnum to NumSymbols and
    ''' passes its pen and brush to ApplyPen and TextMeasure.SetBrushChar. Symbol needs at least
    ''' NumGroups + 1 elements, because index 0 is skipped.
    ''' </summary>
    Public Sub ApplySymbolFont(ByRef PlotType As ScatterPlotType, ByRef Symbol() As SymType, ByRef NumSymbols As Integer)
        Dim j As Integer
        For j = 1 To PlotType.PD.NumGroups
            Symbol(j).Fontnum = NumSymbols
            ApplyPen(Symbol(j).PN)
            TextMeasure.SetBrushChar(Symbol(j).Brsh)
        Next j

    End Sub

    Public Function IsOneOf(ByVal const1 As Integer, ByVal const2 As Integer, ByVal const3 As Integer) As Boolean
        ' Returns True if the first value equals one of the others.
        IsOneOf = False
        Select Case const1
            Case const2, const3
                IsOneOf = True
        End Select

    End Function

    Public Function IsOneOf(ByVal const1 As Integer, ByVal const2 As Integer, ByVal const3 As Integer, ByVal const4 As Integer) As Boolean
        ' Returns True if the first value equals one of the others.
        IsOneOf = False
        Select Case const1
            Case const2, const3, const4
                IsOneOf = True
        End Select

    End Function

    ''' <summary>
    ''' Computes the logarithm of value to base as a ratio of natural logarithms, so 8 to base 2
    ''' gives 3. A value or base of 0 or less returns 0 instead. A base of 1 makes the divisor 0,
    ''' and Double division then gives infinity or NaN without raising an exception.
    ''' </summary>
    Public Function LogBase(ByVal value As Double, ByVal base As Double) As Double
        Dim result As Double
        If value > 0 And base > 0 Then
            Return Math.Log(value) / Math.Log(base)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds automatic major ticks (MajorType 0). It prepares the input range for
    ''' ArrowRenderer.NormalizeRange, the source of RefNumbers.NumTicks and RefNumbers.X. The ticks
    ''' are then sorted, the axis Minimum and Maximum settled and the decimals chosen. For Scale 1,
    ''' the ticks within the range are stored with their labels in RefValue and RefLab.
    ''' </summary>
    Public Sub ScaleLinearAxis(ByRef axis As AxisParmsType, ByVal labelFormat As String)
        Dim RefNumbers As MetaRefNumbersType
        Dim i As Integer = 0
        RefNumbers.DecimalsIn = axis.Ref.DecimalsIn
        ' MinMaxFixed records which ends the user fixed: 1 for the minimum, 2 for the maximum, 3
        ' for both.
        RefNumbers.MinMaxFixed = 0
        Dim count As Integer
        ' With no fixed minimum, the data minimum is lowered to either reference line that lies
        ' below it; a line holding the unset sentinel or Globals.LineMarkerValue is ignored. A
        ' data minimum of 5 with a MaxLine of 2 gives InMin 2.
        If axis.Ref.MinPlot = -1.7E+308 Then
            RefNumbers.InMin = axis.Ref.Minimum
            Select Case axis.Ref.MinLine
                Case -1.7E+308, Globals.LineMarkerValue
                Case Else
                    If axis.Ref.MinLine < RefNumbers.InMin Then
                        RefNumbers.InMin = axis.Ref.MinLine
                    End If
            End Select
            Select Case axis.Ref.MaxLine
                Case -1.7E+308, Globals.LineMarkerValue
                Case Else
                    If axis.Ref.MaxLine < RefNumbers.InMin Then
                        RefNumbers.InMin = axis.Ref.MaxLine
                    End If
            End Select
        Else
            RefNumbers.InMin = axis.Ref.MinPlot
            RefNumbers.MinMaxFixed = 1
        End If
        ' The maximum is handled the same way, raised to either reference line above it, so both
        ' lines stay inside the axis.
        If axis.Ref.MaxPlot = -1.7E+308 Then
            RefNumbers.InMax = axis.Ref.Maximum
            Select Case axis.Ref.MinLine
                Case -1.7E+308, Globals.LineMarkerValue
                Case Else
                    If axis.Ref.MinLine > RefNumbers.InMax Then
                        RefNumbers.InMax = axis.Ref.MinLine
                    End If
            End Select
            Select Case axis.Ref.MaxLine
                Case -1.7E+308, Globals.LineMarkerValue
                Case Else
                    If axis.Ref.MaxLine > RefNumbers.InMax Then
                        RefNumbers.InMax = axis.Ref.MaxLine
                    End If
            End Select
        Else
            RefNumbers.InMax = axis.Ref.MaxPlot
            RefNumbers.MinMaxFixed = RefNumbers.MinMaxFixed + 2
        End If
        ArrowRenderer.NormalizeRange(RefNumbers)
        ArrayHelpers.SortValues(RefNumbers.NumTicks, RefNumbers.X)
        ' Fewer than two ticks falls back to a 0 to 10 axis with ticks at 1 through 10.
        If RefNumbers.NumTicks < 2 Then
            axis.Ref.Minimum = 0
            axis.Ref.Maximum = 10
            RefNumbers.NumTicks = 10
            ReDim RefNumbers.X(RefNumbers.NumTicks)
            For i = 1 To 10
                RefNumbers.X(i) = i
            Next
        ElseIf axis.Ref.MinPlot = -1.7E+308 Then
            If axis.Ref.MaxPlot = -1.7E+308 Then
                axis.Ref.Minimum = RefNumbers.X(1)
                axis.Ref.Maximum = RefNumbers.X(RefNumbers.NumTicks)
            Else
                axis.Ref.Minimum = RefNumbers.X(1)
                axis.Ref.Maximum = axis.Ref.MaxPlot
            End If
        ElseIf axis.Ref.MaxPlot = -1.7E+308 Then
            axis.Ref.Minimum = axis.Ref.MinPlot
            axis.Ref.Maximum = RefNumbers.X(RefNumbers.NumTicks)
        Else
            axis.Ref.Minimum = axis.Ref.MinPlot
            axis.Ref.Maximum = axis.Ref.MaxPlot
        End If
        ' DecimalsIn 0 means automatic; otherwise it holds the place count plus one, so DecimalsIn
        ' 3 gives 2 places.
        If axis.Ref.DecimalsIn = 0 Then
            axis.Ref.Decimals = GetDecimalPlaces(axis.Ref.MajorType, RefNumbers.NumTicks, RefNumbers.X)
        Else
            axis.Ref.Decimals = axis.Ref.DecimalsIn - 1
        End If
        axis.Ref.NumRefs = RefNumbers.NumTicks
        ReDim axis.Ref.RefLab(axis.Ref.NumRefs)
        ReDim axis.Ref.RefValue(axis.Ref.NumRefs)
        count = 0
        ' Only Scale 1 fills the labels; for other scales RefLab and RefValue stay at their
        ' freshly dimensioned size NumTicks.
        Select Case axis.Scale
            Case 1
                ' labelFormat is ByVal, so replacing it here does not change the caller's string.
                labelFormat = Smoothing.BuildFormatString(axis.Ref.Decimals, 20, True)
                For i = 1 To RefNumbers.NumTicks
                    ' Ticks outside the settled Minimum to Maximum, which can occur when an end is
                    ' fixed, are dropped, and the arrays are trimmed to the count kept.
                    If axis.Ref.Minimum <= RefNumbers.X(i) And RefNumbers.X(i) <= axis.Ref.Maximum Then
                        count = count + 1
                        axis.Ref.RefValue(count) = RefNumbers.X(i)
                        axis.Ref.RefLab(count) = Format(axis.Ref.RefValue(count), labelFormat)
                    End If
                Next
                axis.Ref.MajorCount = count
                axis.Ref.NumRefs = count
                ReDim Preserve axis.Ref.RefLab(axis.Ref.NumRefs)
                ReDim Preserve axis.Ref.RefValue(axis.Ref.NumRefs)
        End Select
    End Sub

    ''' <summary>
    ''' Builds evenly spaced major ticks (MajorType 1): MajorCount ticks from MinRefPt to MaxRefPt,
    ''' using the axis Minimum or Maximum where a reference point is unset, and keeps only those
    ''' inside the axis range. References 0 and 10 with MajorCount 5 give 0, 2.5, 5, 7.5 and 10.
    ''' </summary>
    Public Sub SpreadEvenTicks(ByRef axis As AxisParmsType, ByVal labelFormat As String)
        Dim i As Integer = 0
        Dim MaxRef, MinRef, Swap As Double
        ' When both points are set, equal points are widened to a span of 1 around them (3 and 3
        ' become 2.5 and 3.5) and reversed points are swapped; the corrected values are written
        ' back to the axis.
        If Not (axis.Ref.MinRefPt = -1.7E+308) And Not (axis.Ref.MaxRefPt = -1.7E+308) Then
            If axis.Ref.MaxRefPt = axis.Ref.MinRefPt Then
                axis.Ref.MaxRefPt = axis.Ref.MinRefPt + 0.5
                axis.Ref.MinRefPt = axis.Ref.MaxRefPt - 1
            ElseIf axis.Ref.MinRefPt > axis.Ref.MaxRefPt Then
                Swap = axis.Ref.MaxRefPt
                axis.Ref.MaxRefPt = axis.Ref.MinRefPt
                axis.Ref.MinRefPt = Swap
            End If
        End If
        If axis.Ref.MinRefPt = -1.7E+308 Then
            MinRef = axis.Ref.Minimum
        Else
            MinRef = axis.Ref.MinRefPt
        End If
        If axis.Ref.MaxRefPt = -1.7E+308 Then
            MaxRef = axis.Ref.Maximum
        Else
            MaxRef = axis.Ref.MaxRefPt
        End If
        ' A second check catches equal ends produced by the fallbacks, such as Minimum equal to
        ' Maximum with no reference points.
        If MaxRef = MinRef Then
            MaxRef = MinRef + 0.5
            MinRef = MaxRef - 1
        End If
        ' At least two ticks are needed, because the spacing divides by MajorCount - 1.
        If axis.Ref.MajorCount <= 1 Then
            axis.Ref.MajorCount = 2
        End If
        axis.Ref.NumRefs = axis.Ref.MajorCount
        ' The arrays are sized to the requested count; the filter below can only keep fewer.
        ReDim axis.Ref.RefLab(axis.Ref.NumRefs)
        ReDim axis.Ref.RefValue(axis.Ref.NumRefs)
        Dim count As Integer
        Dim RefNumbers As MetaRefNumbersType
        Dim value As Double
        Select Case axis.Scale
            Case 1
                RefNumbers.DecimalsIn = axis.Ref.DecimalsIn
                ReDim RefNumbers.X(axis.Ref.MajorCount)
                count = 0
                For i = 1 To axis.Ref.MajorCount
                    ' The ends are assigned directly rather than computed, so they hold MinRef and
                    ' MaxRef exactly, without rounding from the division.
                    If i = 1 Then
                        value = MinRef
                    ElseIf i = axis.Ref.MajorCount Then
                        value = MaxRef
                    Else
                        value = MinRef + (MaxRef - MinRef) * (i - 1) / (axis.Ref.MajorCount - 1)
                    End If
                    If axis.Ref.Minimum <= value And value <= axis.Ref.Maximum Then
                        count = count + 1
                        RefNumbers.X(count) = value
                    End If
                Next
                ' MajorCount now holds only the kept ticks, and can be 0 when the reference span
                ' lies outside the axis.
                axis.Ref.MajorCount = count
                axis.Ref.NumRefs = count
                RefNumbers.NumTicks = count
                If axis.Ref.DecimalsIn = 0 Then
                    axis.Ref.Decimals = GetDecimalPlaces(axis.Ref.MajorType, RefNumbers.NumTicks, RefNumbers.X)
                Else
                    axis.Ref.Decimals = axis.Ref.DecimalsIn - 1
                End If
                labelFormat = Smoothing.BuildFormatString(axis.Ref.Decimals, 20, True)
                For i = 1 To axis.Ref.MajorCount
                    axis.Ref.RefValue(i) = RefNumbers.X(i)
                    axis.Ref.RefLab(i) = Format(RefNumbers.X(i), labelFormat)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Builds major ticks at a fixed step (MajorType 2). Starting at the lower reference point, or
    ''' at Minimum when it is unset, it adds MajorUnit repeatedly and keeps the values from Minimum
    ''' to MaxRef. MajorUnit comes from MajorUnitIn and, depending on MajorUnitType, is capped or
    ''' changed by powers of ten to give a readable number of steps.
    ''' </summary>
    Public Sub StepMajorUnits(ByRef axis As AxisParmsType, ByVal labelFormat As String)
        Dim i As Integer = 0
        Dim MaxRef, MinRef, tick, MaxUnits, MinUnits, NumUnits, Range, Swap As Double
        If Not (axis.Ref.MinRefPt = -1.7E+308) And Not (axis.Ref.MaxRefPt = -1.7E+308) Then
            If axis.Ref.MaxRefPt = axis.Ref.MinRefPt Then
                axis.Ref.MaxRefPt = axis.Ref.MinRefPt + 0.5
                axis.Ref.MinRefPt = axis.Ref.MaxRefPt - 1
            ElseIf axis.Ref.MinRefPt > axis.Ref.MaxRefPt Then
                Swap = axis.Ref.MaxRefPt
                axis.Ref.MaxRefPt = axis.Ref.MinRefPt
                axis.Ref.MinRefPt = Swap
            End If
        End If
        If axis.Ref.MinRefPt = -1.7E+308 Then
            MinRef = axis.Ref.Minimum
        Else
            MinRef = axis.Ref.MinRefPt
        End If
        If axis.Ref.MaxRefPt = -1.7E+308 Then
            MaxRef = axis.Ref.Maximum
        Else
            MaxRef = axis.Ref.MaxRefPt
        End If
        If MaxRef = MinRef Then
            MaxRef = MinRef + 0.5
            MinRef = MaxRef - 1
        End If
        ' Range is the axis span, not the reference span, so the unit adjustments below aim at the
        ' number of steps across the whole axis.
        Range = axis.Ref.Maximum - axis.Ref.Minimum
        axis.Ref.MajorUnit = axis.Ref.MajorUnitIn
        ' A negative unit is made positive and 0 becomes 1, so computing NumUnits below never
        ' divides by zero.
        If axis.Ref.MajorUnit < 0 Then
            axis.Ref.MajorUnit = -axis.Ref.MajorUnit
        End If
        If axis.Ref.MajorUnit = 0 Then
            axis.Ref.MajorUnit = 1
        End If
        NumUnits = Range / axis.Ref.MajorUnit
        Dim FoundSmaller, FoundLarger As Boolean
        Select Case axis.Ref.MajorUnitType
            ' Type 0 keeps the user's unit but caps the axis at 500 steps: a range of 1000 with
            ' unit 1 becomes unit 2.
            Case 0
                If NumUnits > 500 Then
                    NumUnits = 500
                    axis.Ref.MajorUnit = Range / NumUnits
                End If
            ' Type 1 changes the unit by factors of 10. With fewer than 2 steps it divides until
            ' there are more than 2; with more than 20 it multiplies until there are fewer than
            ' 20. Range 1000 with unit 1 goes from 1000 steps to 100 at unit 10, then to 10 at
            ' unit 100, and stops there. If 99 tries are not enough, the unit becomes a third of
            ' the range.
            Case 1
                MaxUnits = 20
                MinUnits = 2
                If NumUnits < MinUnits Then
                    FoundSmaller = False
                    For i = 2 To 100
                        axis.Ref.MajorUnit = axis.Ref.MajorUnit / 10
                        NumUnits = Range / axis.Ref.MajorUnit
                        If NumUnits > MinUnits Then
                            FoundSmaller = True
                            Exit For
                        End If
                    Next
                    If Not FoundSmaller Then
                        axis.Ref.MajorUnit = Range / 3
                    End If
                ElseIf NumUnits > MaxUnits Then
                    FoundLarger = False
                    For i = 2 To 100
                        axis.Ref.MajorUnit = axis.Ref.MajorUnit * 10
                        NumUnits = Range / axis.Ref.MajorUnit
                        If NumUnits < MaxUnits Then
                            FoundLarger = True
                            Exit For
                        End If
                    Next
                    If Not FoundLarger Then
                        axis.Ref.MajorUnit = Range / 3
                    End If
                End If
        End Select
        ' This first pass counts ticks from MinRef, at most 100, including one that lands exactly
        ' on MaxRef, to size RefLab and RefValue. For Scale 1 the count is replaced by the fuller
        ' pass below.
        axis.Ref.MajorCount = 0
        tick = MinRef
        For i = 2 To 100
            tick += axis.Ref.MajorUnit
            axis.Ref.MajorCount = i
            If tick > MaxRef Then
                axis.Ref.MajorCount = axis.Ref.MajorCount - 1
                Exit For
            End If
            If tick = MaxRef Then
                Exit For
            End If
        Next
        axis.Ref.NumRefs = axis.Ref.MajorCount
        ReDim axis.Ref.RefLab(axis.Ref.MajorCount)
        ReDim axis.Ref.RefValue(axis.Ref.MajorCount)
        Dim count As Integer
        Dim RefNumbers As MetaRefNumbersType
        Dim value As Double
        Select Case axis.Scale
            Case 1
                RefNumbers.DecimalsIn = axis.Ref.DecimalsIn
                ' 2000 is the most ticks the Scale 1 pass generates.
                axis.Ref.MajorCount = 2000
                ReDim RefNumbers.X(axis.Ref.MajorCount)
                count = 0
                For i = 1 To axis.Ref.MajorCount
                    If i = 1 Then
                        value = MinRef
                    Else
                        value += axis.Ref.MajorUnit
                    End If
                    ' Values below Minimum are skipped but stepping continues, so a MinRef under
                    ' the axis still reaches it. Values above MaxRef are skipped, and the loop
                    ' ends once a value passes Maximum.
                    If axis.Ref.Minimum <= value And value <= MaxRef Then
                        count = count + 1
                        RefNumbers.X(count) = value
                    ElseIf value > axis.Ref.Maximum Then
                        Exit For
                    End If
                Next
                axis.Ref.MajorCount = count
                axis.Ref.NumRefs = count
                RefNumbers.NumTicks = count
                If axis.Ref.DecimalsIn = 0 Then
                    axis.Ref.Decimals = GetDecimalPlaces(axis.Ref.MajorType, RefNumbers.NumTicks, RefNumbers.X)
                Else
                    axis.Ref.Decimals = axis.Ref.DecimalsIn - 1
                End If
                labelFormat = Smoothing.BuildFormatString(axis.Ref.Decimals, 20, True)
                ' The label arrays are resized to the final count, replacing the sizes from the
                ' first count.
                ReDim axis.Ref.RefLab(axis.Ref.MajorCount)
                ReDim axis.Ref.RefValue(axis.Ref.MajorCount)
                For i = 1 To axis.Ref.MajorCount
                    axis.Ref.RefValue(i) = RefNumbers.X(i)
                    axis.Ref.RefLab(i) = Format(RefNumbers.X(i), labelFormat)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Builds minor ticks for a log axis whose RefValue entries are exponents of base LogBaseId +
    ''' 2. Each gap between majors is split into LogBaseId + 1 equal linear steps, and each point is
    ''' converted back to an exponent with MathHelper.LogToBase. With LogBaseId 8 the base is 10:
    ''' majors 1 and 2 span 10 to 100 in steps of 10, giving 8 minors at the exponents of 20, 30 and
    ''' so on to 90, about 1.30 to 1.95.
    ''' </summary>
    Public Sub SetLogMinorTicks(ByRef axis As AxisParmsType)
        axis.Ref.MinorCount = axis.LogBaseId
        If axis.Ref.MajorCount >= 2 Then
            Dim base As Double = axis.LogBaseId + 2
            Dim LowValue As Double = base ^ axis.Ref.RefValue(1)
            ' HighValue starts at the first major, so the first pass of the loop moves it into
            ' LowValue.
            Dim HighValue As Double = base ^ axis.Ref.RefValue(1)
            ' Capacity starts at 100 and grows by 100 whenever the count passes it; the array is
            ' trimmed to the final count at the end.
            Dim Capacity As Object = 100
            ReDim axis.Ref.MinorValue(Capacity)
            axis.Ref.NumMinorValues = 0
            Dim MinStep As Double = 1.7E+308
            Dim i As Integer
            Dim StepSize As Double
            Dim j As Integer
            For i = 2 To axis.Ref.MajorCount
                LowValue = HighValue
                HighValue = base ^ axis.Ref.RefValue(i)
                StepSize = (HighValue - LowValue) / (axis.Ref.MinorCount + 1)
                If StepSize < MinStep AndAlso StepSize > 0 Then
                    MinStep = StepSize
                End If
                For j = 1 To axis.Ref.MinorCount
                    axis.Ref.NumMinorValues = axis.Ref.NumMinorValues + 1
                    If axis.Ref.NumMinorValues > Capacity Then
                        Capacity = Capacity + 100
                        ReDim Preserve axis.Ref.MinorValue(Capacity)
                    End If
                    axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues)) = MathHelper.LogToBase(LowValue + j * StepSize, base)
                Next
            Next
            ReDim Preserve axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues))
        End If
    End Sub

    ''' <summary>
    ''' Builds minor ticks for a linear axis: MinorCount evenly spaced values in each gap between
    ''' consecutive RefValue majors, stored in MinorValue(1..NumMinorValues). Majors 0, 10 and 20
    ''' with MinorCount 4 give 2, 4, 6, 8, 12, 14, 16 and 18. When ExtendMinorTicks is set, it also
    ''' adds minors beyond the outer majors up to the axis Minimum and Maximum.
    ''' </summary>
    Public Sub BuildMinorTicks(ByRef axis As AxisParmsType)
        If axis.Ref.MajorCount >= 2 Then
            Dim LowValue As Double = axis.Ref.RefValue(1)
            Dim HighValue As Double = axis.Ref.RefValue(1)
            Dim Capacity As Object = 100
            ReDim axis.Ref.MinorValue(Capacity)
            axis.Ref.NumMinorValues = 0
            ' MinStep tracks the smallest positive step over all gaps and spaces the extension
            ' ticks. It stays at 1.7E+308 when no gap has a positive step, for example with
            ' descending majors, and then no extension is added.
            Dim MinStep As Double = 1.7E+308
            Dim i As Integer
            Dim StepSize As Double
            Dim j As Integer
            Dim MaxValue, MinValue As Double
            Dim m, n, o As Integer
            For i = 2 To axis.Ref.MajorCount
                LowValue = HighValue
                HighValue = axis.Ref.RefValue(i)
                ' Dividing by MinorCount + 1 leaves MinorCount points strictly inside each gap; a
                ' MinorCount of 0 adds none.
                StepSize = (HighValue - LowValue) / (axis.Ref.MinorCount + 1)
                If StepSize < MinStep AndAlso StepSize > 0 Then
                    MinStep = StepSize
                End If
                For j = 1 To axis.Ref.MinorCount
                    axis.Ref.NumMinorValues = axis.Ref.NumMinorValues + 1
                    If axis.Ref.NumMinorValues > Capacity Then
                        Capacity = Capacity + 100
                        ReDim Preserve axis.Ref.MinorValue(Capacity)
                    End If
                    axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues)) = LowValue + j * StepSize
                Next
            Next
            ' Extension runs only when some minors exist, and starts from the lowest and highest
            ' of the first and last majors and all the minors.
            If Not (axis.Ref.ExtendMinorTicks = 0) And axis.Ref.NumMinorValues > 0 Then
                MinValue = axis.Ref.RefValue(1)
                MaxValue = axis.Ref.RefValue(axis.Ref.MajorCount)
                For m = 1 To CInt(axis.Ref.NumMinorValues)
                    If axis.Ref.MinorValue(m) < MinValue Then
                        MinValue = axis.Ref.MinorValue(m)
                    End If
                    If axis.Ref.MinorValue(m) > MaxValue Then
                        MaxValue = axis.Ref.MinorValue(m)
                    End If
                Next
                If MinStep <> 1.7E+308 Then
                    ' Upward extension adds MinStep while the value stays strictly below Maximum,
                    ' at most 999 times. From a highest value of 20 with MinStep 2 and Maximum 25,
                    ' it adds 22 and 24.
                    For n = 2 To 1000
                        MaxValue += MinStep
                        If Not (MaxValue < axis.Ref.Maximum) Then
                            Exit For
                        End If
                        axis.Ref.NumMinorValues = axis.Ref.NumMinorValues + 1
                        If axis.Ref.NumMinorValues > Capacity Then
                            Capacity = Capacity + 100
                            ReDim Preserve axis.Ref.MinorValue(Capacity)
                        End If
                        axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues)) = MaxValue
                    Next
                    ' Downward extension works the same way toward Minimum. These values are
                    ' appended after the upward ones, so MinorValue is not in ascending order.
                    For o = 2 To 1000
                        MinValue -= MinStep
                        If Not (MinValue > axis.Ref.Minimum) Then
                            Exit For
                        End If
                        axis.Ref.NumMinorValues = axis.Ref.NumMinorValues + 1
                        If axis.Ref.NumMinorValues > Capacity Then
                            Capacity = Capacity + 100
                            ReDim Preserve axis.Ref.MinorValue(Capacity)
                        End If
                        axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues)) = MinValue
                    Next
                End If
            End If
            ReDim Preserve axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues))
        End If
    End Sub

    ''' <summary>
    ''' Builds minor ticks from a user list (MinorType 3). It copies XMinor(1..NMinor) into
    ''' MinorValue, skipping any value below a set MinPlot or above a set MaxPlot, and sets
    ''' MinorCount and NumMinorValues to the number kept. An unset limit, the -1.7E+308 sentinel,
    ''' filters nothing on its side.
    ''' </summary>
    Public Sub FilterMinorTicks(ByRef axis As AxisParmsType)
        axis.Ref.MinorCount = axis.Ref.NMinor
        ' Sized for every input value, then trimmed at the end to the count kept.
        ReDim axis.Ref.MinorValue(axis.Ref.MinorCount)
        Dim i As Integer
        Dim count As Integer = 0
        If axis.Ref.MinorCount > 0 Then
            Dim keep As Boolean
            For i = 1 To axis.Ref.MinorCount
                keep = True
                If axis.Ref.MinPlot <> -1.7E+308 AndAlso axis.Ref.XMinor(i) < axis.Ref.MinPlot Then
                    keep = False
                End If
                If axis.Ref.MaxPlot <> -1.7E+308 AndAlso axis.Ref.XMinor(i) > axis.Ref.MaxPlot Then
                    keep = False
                End If
                If keep Then
                    count = count + 1
                    axis.Ref.MinorValue(count) = axis.Ref.XMinor(i)
                End If
            Next
            If count > 0 Then
                axis.Ref.MinorCount = count
                axis.Ref.NumMinorValues = count
            Else
                axis.Ref.MinorCount = 0
                axis.Ref.NumMinorValues = 0
            End If
        Else
            axis.Ref.NumMinorValues = 0
        End If
        ReDim Preserve axis.Ref.MinorValue(CInt(axis.Ref.NumMinorValues))
    End Sub

    ''' <summary>
    ''' Builds major ticks from a user list (MajorType 3). The axis range comes from MinPlot and
    ''' MaxPlot where set and from DataMinNice and DataMaxNice otherwise. XMajor(1..NMajor) is
    ''' filtered to the set limits, labelled, and used to widen an unset end when a tick lies beyond
    ''' it. If every tick is filtered out, two ticks at Minimum and Maximum replace them.
    ''' </summary>
    Public Sub LabelDataRange(ByRef axis As AxisParmsType, ByVal labelFormat As String)
        Dim i As Integer = 0
        If axis.Ref.MinPlot = -1.7E+308 Then
            If axis.Ref.MaxPlot = -1.7E+308 Then
                axis.Ref.Minimum = axis.Ref.DataMinNice
                axis.Ref.Maximum = axis.Ref.DataMaxNice
            Else
                axis.Ref.Minimum = axis.Ref.DataMinNice
                axis.Ref.Maximum = axis.Ref.MaxPlot
            End If
        ElseIf axis.Ref.MaxPlot = -1.7E+308 Then
            axis.Ref.Minimum = axis.Ref.MinPlot
            axis.Ref.Maximum = axis.Ref.DataMaxNice
        Else
            axis.Ref.Minimum = axis.Ref.MinPlot
            axis.Ref.Maximum = axis.Ref.MaxPlot
        End If
        axis.Ref.MajorCount = axis.Ref.NMajor
        axis.Ref.NumRefs = axis.Ref.NMajor
        ReDim axis.Ref.RefValue(axis.Ref.MajorCount)
        ReDim axis.Ref.RefLab(axis.Ref.MajorCount)
        Dim count As Integer = 0
        ' With an empty list, MajorCount and NumRefs stay 0 and no labels are built.
        If axis.Ref.MajorCount > 0 Then
            Dim value As Double
            Dim keep As Boolean
            For i = 1 To axis.Ref.MajorCount
                value = axis.Ref.XMajor(i)
                keep = True
                If axis.Ref.MinPlot <> -1.7E+308 AndAlso value < axis.Ref.MinPlot Then
                    keep = False
                End If
                If axis.Ref.MaxPlot <> -1.7E+308 AndAlso value > axis.Ref.MaxPlot Then
                    keep = False
                End If
                If keep Then
                    count = count + 1
                    axis.Ref.RefValue(count) = value
                End If
            Next
            ' Fallback when nothing passed the limits: with MinPlot 50 and every tick below it,
            ' the ticks become Minimum and Maximum.
            If count > 0 Then
                axis.Ref.MajorCount = count
            Else
                axis.Ref.MajorCount = 2
                axis.Ref.NumRefs = 2
                ReDim axis.Ref.RefValue(axis.Ref.MajorCount)
                ReDim axis.Ref.RefLab(axis.Ref.MajorCount)
                axis.Ref.RefValue(1) = axis.Ref.Minimum
                axis.Ref.RefValue(2) = axis.Ref.Maximum
            End If
            If axis.Ref.DecimalsIn = 0 Then
                axis.Ref.Decimals = GetDecimalPlaces(axis.Ref.MajorType, axis.Ref.MajorCount, axis.Ref.RefValue)
            Else
                axis.Ref.Decimals = axis.Ref.DecimalsIn - 1
            End If
            labelFormat = Smoothing.BuildFormatString(axis.Ref.Decimals, 20, True)
            axis.Ref.NumRefs = axis.Ref.MajorCount
            For i = 1 To axis.Ref.MajorCount
                axis.Ref.RefLab(i) = Format(axis.Ref.RefValue(i), labelFormat)
            Next
            ' The first and last kept ticks are taken as the extremes, so XMajor is expected in
            ' ascending order. An unset end moves out to include a tick beyond DataMinNice or
            ' DataMaxNice: a first tick of -5 with DataMinNice 0 sets Minimum to -5.
            If axis.Ref.MinPlot = -1.7E+308 AndAlso axis.Ref.RefValue(1) < axis.Ref.DataMinNice Then
                axis.Ref.Minimum = axis.Ref.RefValue(1)
            End If
            If axis.Ref.MaxPlot = -1.7E+308 AndAlso axis.Ref.RefValue(axis.Ref.MajorCount) > axis.Ref.DataMaxNice Then
                axis.Ref.Maximum = axis.Ref.RefValue(axis.Ref.MajorCount)
            End If
        End If
    End Sub

    Public Sub ClearLayoutInts(ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Value6 As Integer)
    End Sub

    Public Sub DrawPlotFrame(ByRef gr As Graphics, ByRef PlotType As ScatterPlotType)
    End Sub

    Public Sub DrawPlotFrame(ByRef hdc As Integer, ByRef PlotType As ScatterPlotType)
    End Sub

    Public Sub ConfigureLayoutFlags(ByRef hdc As Integer, ByRef Text As String, ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Value6 As Integer, ByRef Value7 As Integer)
    End Sub

    Public Sub ReadCellValue(ByRef Row As Integer, ByRef Value As Object, ByRef Column As Integer)
    End Sub

    Public Sub ResetState()
    End Sub

    Public Sub ResetCounter(ByRef Counter As Integer)
    End Sub

    Public Sub ApplyFlags(ByRef Flags As Integer, ByRef PlotType As ScatterPlotType)
    End Sub

    Public Sub DrawAxis(ByRef gr As Graphics, ByRef axis As AxisParmsType, ByRef SG As SymbolGroupsStructure, ByRef Meta As MetaType)
    End Sub

    Public Sub DrawAxis(ByRef hdc As Integer, ByRef axis As AxisParmsType, ByRef Side As Integer)
    End Sub

    Public Sub ConfigureLabelBox(ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Value6 As Integer, ByRef Value7 As Integer)
    End Sub

    ''' <summary>
    ''' Which 1 keeps Label1; any other value clears it.
    ''' </summary>
    Public Sub ClearUnusedLabels(ByRef Which As Integer, ByRef Label1 As String)
        Select Case Which
            Case 1
            Case Else
                Label1 = ""
        End Select
    End Sub

    ''' <summary>
    ''' Which chooses what survives: 1 keeps only Label2, 2 keeps only Label1, 3 keeps both, and any
    ''' other value clears both.
    ''' </summary>
    Public Sub ClearUnusedLabels(ByRef Which As Integer, ByRef Label1 As String, ByRef Label2 As String)
        Select Case Which
            Case 1
                Label1 = ""
            Case 2
                Label2 = ""
            Case 3
            Case Else
                Label2 = ""
                Label1 = ""
        End Select
    End Sub

    ''' <summary>
    ''' Encodes LineActive and RefActive into two show values from 0 to 3. LineActive 1 sets the
    ''' first to 1, 2 sets the second, and 3 sets both; RefActive then adds 2 on the same pattern.
    ''' LineActive 2 with RefActive 3 gives ShowFirst 2 and ShowSecond 3. A LineActive outside 0 to
    ''' 3 leaves the incoming values in place, and RefActive still adds to them.
    ''' </summary>
    Public Sub MapAxisSides(ByVal LineActive As Integer, ByRef RefActive As Integer, ByRef ShowFirst As Integer, ByRef ShowSecond As Integer)
        Select Case LineActive
            Case 0
                ShowFirst = 0
                ShowSecond = 0
            Case 1
                ShowFirst = 1
                ShowSecond = 0
            Case 2
                ShowFirst = 0
                ShowSecond = 1
            Case 3
                ShowFirst = 1
                ShowSecond = 1
        End Select
        Select Case RefActive
            Case 1
                ShowFirst = ShowFirst + 2
            Case 2
                ShowSecond = ShowSecond + 2
            Case 3
                ShowFirst = ShowFirst + 2
                ShowSecond = ShowSecond + 2
        End Select
    End Sub

    Public Sub ApplyFont(ByRef Font As FontType, ByRef Size As Integer)
    End Sub

    ''' <summary>
    ''' Turns limit text into a number. Numeric text goes through
    ''' PlotRenderer.ParseDoubleOrMinValue. Text that equals resource string 838523 once trimmed and
    ''' upper-cased gives Globals.LineMarkerValue. Anything else, including empty text, gives
    ''' -1.7E+308, the value the tick routines treat as unset.
    ''' </summary>
    Public Function ParseLimit(ByVal Text As String) As Double
        Dim result As Double
        If IsNumeric(Text) Then
            result = PlotRenderer.ParseDoubleOrMinValue(Text)
        ElseIf Trim(UCase(Text)) = StringTable.GetResourceString(838523) Then
            result = Globals.LineMarkerValue
        Else
            result = -1.7E+308
        End If
        Return result
    End Function

    ''' <summary>
    ''' Prepares an axis for LayoutAxis. It copies the input tick counts to the working ones, sets
    ''' Ref.Type to 1 for Scale 0 and to 0 for other scales, and parses the text limits. Plot limits
    ''' go through ParseDoubleOrMinValue and line limits through ParseLimit, which also accepts the
    ''' line-marker keyword. Reference points are parsed only for MajorType 1 and 2, the types whose
    ''' routines read them; other types get the unset sentinel.
    ''' </summary>
    Public Sub LoadAxisSettings(ByVal axisnum As Integer, ByRef ax1 As AxisParmsType)
        ax1.WhichAxis = axisnum

        ax1.Ref.MajorCount = ax1.Ref.MajorCountIn
        ax1.Ref.MinorCount = ax1.Ref.MinorCountIn
        ' Ref.Type chooses the labelling path: LayoutAxis builds ticks only when it is 0, and
        ' BuildAxisLabels only when it is 1.
        If ax1.Scale = 0 Then
            ax1.Ref.Type = 1
        Else
            ax1.Ref.Type = 0
        End If
        ax1.Ref.MaxPlot = PlotRenderer.ParseDoubleOrMinValue(ax1.Ref.MaxHold)
        ax1.Ref.MaxLine = ParseLimit(ax1.Ref.MaxLineStr)
        ax1.Ref.MinPlot = PlotRenderer.ParseDoubleOrMinValue(ax1.Ref.MinHold)
        ax1.Ref.MinLine = ParseLimit(ax1.Ref.MinLineStr)
        Select Case ax1.Ref.MajorType
            Case 1, 2
                ax1.Ref.MaxRefPt = PlotRenderer.ParseDoubleOrMinValue(ax1.Ref.MaxRefPtStr)
                ax1.Ref.MinRefPt = PlotRenderer.ParseDoubleOrMinValue(ax1.Ref.MinRefPtStr)
            Case Else
                ax1.Ref.MaxRefPt = -1.7E+308
                ax1.Ref.MinRefPt = -1.7E+308
        End Select

    End Sub

    ''' <summary>
    ''' Computes ticks, labels and label size for one axis. Scale 1 is linear: when Ref.Type is 0 it
    ''' dispatches on MajorType to the four major-tick routines, picks a minor count for MinorType
    ''' 0, and measures every label for the largest width and height, then builds minor ticks. Scale
    ''' 2 is logarithmic, with majors at each integer exponent from Minimum to Maximum. Other scales
    ''' change nothing.
    ''' </summary>
    Public Sub LayoutAxis(ByRef axis As AxisParmsType, ByVal labelFormat As String, ByRef gr As Graphics)

        Dim i, PointsSaved As Integer
        Dim wid, Hgth As Single
        Dim wid1, Hgth1 As Single
        Dim tickvalue As Integer
        Dim labelText As String
        Dim bb As Double

        Select Case axis.Scale
            Case 1
                If axis.Ref.Type = 0 Then

                    labelFormat = Smoothing.BuildFormatFromValue(axis.Ref.Maximum - axis.Ref.Minimum, axis.Ref.DecimalsIn, -1)
                    Select Case axis.Ref.MajorType
                        Case 0
                            ScaleLinearAxis(axis, labelFormat)
                        Case 1
                            SpreadEvenTicks(axis, labelFormat)
                        Case 2
                            StepMajorUnits(axis, labelFormat)
                        Case 3
                            LabelDataRange(axis, labelFormat)
                    End Select
                    ' MinorType 0 picks the minors per gap from the major count, fewer as majors
                    ' increase: 2 majors get 9, 3 get 5, 4 to 7 get 4, 8 get 2, and any other
                    ' count gets 1. Types 1 to 3 keep the count already set.
                    Select Case axis.Ref.MinorType
                        Case 0
                            Select Case axis.Ref.MajorCount
                                Case 2 : axis.Ref.MinorCount = 9
                                Case 3 : axis.Ref.MinorCount = 5
                                Case 4 : axis.Ref.MinorCount = 4
                                Case 5 : axis.Ref.MinorCount = 4
                                Case 6 : axis.Ref.MinorCount = 4
                                Case 7 : axis.Ref.MinorCount = 4
                                Case 8 : axis.Ref.MinorCount = 2
                                Case Else : axis.Ref.MinorCount = 1
                            End Select
                        Case 1
                        Case 2
                        Case 3
                    End Select
                    axis.Ref.LabHeight = 0
                    axis.Ref.LabWidth = 0
                    ' LabWidth and LabHeight are reset to 0 and end as the largest width and
                    ' height measured over all labels.
                    For PointsSaved = 1 To axis.Ref.MajorCount
                        axis.Ref.Label.Text = axis.Ref.RefLab(PointsSaved)
                        TextMeasure.CalculateLabelSize(axis.Ref.Label, wid1, Hgth1, gr)
                        If axis.Ref.LabWidth < wid1 Then axis.Ref.LabWidth = wid1
                        If axis.Ref.LabHeight < Hgth1 Then axis.Ref.LabHeight = Hgth1
                    Next
                End If
                ' Minor ticks are built even when Ref.Type is not 0, from whatever RefValue holds.
                ' Types 0 and 1 divide the gaps between majors, type 3 filters the user list, and
                ' type 2 leaves MinorValue unchanged.
                Select Case axis.Ref.MinorType
                    Case 0, 1
                        BuildMinorTicks(axis)
                    Case 3
                        FilterMinorTicks(axis)
                End Select
            Case 2

                If axis.Ref.Type = 0 Then

                    ' Log majors sit at integer exponents: Minimum 1 and Maximum 4 give 4 majors
                    ' at 1, 2, 3 and 4. Counting down from Maximum keeps the last one on Maximum.
                    axis.Ref.MajorCount = CInt(axis.Ref.Maximum - axis.Ref.Minimum + 1)
                    axis.Ref.NumRefs = axis.Ref.MajorCount
                    ReDim axis.Ref.RefLab(axis.Ref.MajorCount)
                    ReDim axis.Ref.RefValue(axis.Ref.MajorCount)
                    ' bb is the log base, LogBaseId + 2, so LogBaseId 8 means base 10.
                    bb = axis.LogBaseId + 2
                    For i = 1 To axis.Ref.MajorCount
                        If i = axis.Ref.MajorCount Then
                            tickvalue = CInt(axis.Ref.Maximum)
                        Else
                            tickvalue = CInt(axis.Ref.Maximum - (axis.Ref.MajorCount - i))
                        End If
                        axis.Ref.RefValue(i) = tickvalue
                        If (axis.LogFormat = 0) Then
                            ' In plain format the label is the base raised to the exponent, with
                            ' Trim dropping the leading space Str gives non-negative numbers. From
                            ' exponent 300 upward, resource string 260279 is used instead.
                            If (tickvalue < 300) Then
                                labelText = Trim(Str(bb ^ tickvalue))
                            Else
                                labelText = StringTable.GetResourceString(260279)
                            End If
                        Else
                            ' Exponent format measures the exponent at half the font size, keeps
                            ' the widest in wid1 and restores the size saved in Hgth1. The label
                            ' joins the base, resource string 260294 and the exponent.
                            axis.Ref.Label.Text = tickvalue.ToString()
                            Hgth1 = axis.Ref.Label.Font.Size
                            axis.Ref.Label.Font.Size = CInt(axis.Ref.Label.Font.Size * 0.5)
                            TextMeasure.CalculateLabelSize(axis.Ref.Label, wid, Hgth, gr)
                            axis.Ref.Label.Font.Size = CInt(Hgth1)
                            If wid1 < wid Then
                                wid1 = wid
                            End If
                            labelText = bb.ToString + StringTable.GetResourceString(260294) + tickvalue.ToString

                        End If
                        axis.Ref.RefLab(i) = labelText
                    Next i
                End If
                axis.Ref.LabHeight = 0
                axis.Ref.LabWidth = 0
                If (axis.LogFormat = 0) Then
                    For i = 1 To axis.Ref.MajorCount
                        axis.Ref.Label.Text = axis.Ref.RefLab(i)
                        TextMeasure.CalculateLabelSize(axis.Ref.Label, wid, Hgth, gr)
                        If axis.Ref.LabWidth < wid Then axis.Ref.LabWidth = wid
                        If axis.Ref.LabHeight < Hgth Then axis.Ref.LabHeight = Hgth

                    Next i
                Else
                    ' For exponent format, the width is the base text plus the widest half-size
                    ' exponent, and the height is that of the base text.
                    bb = axis.LogBaseId + 2
                    axis.Ref.Label.Text = bb.ToString()
                    TextMeasure.CalculateLabelSize(axis.Ref.Label, wid, Hgth, gr)
                    axis.Ref.LabWidth = wid + wid1
                    axis.Ref.LabHeight = Hgth
                End If
                ' Log minors come last, because they read the exponents just stored in RefValue.
                SetLogMinorTicks(axis)
        End Select
    End Sub

    ''' <summary>
    ''' Labels an axis whose Ref.Type is 1 with MajorCount values spread evenly from Minimum to
    ''' Maximum. The format is Subs.Fmt when given, otherwise one built from DecimalsIn and
    ''' Characters. Minimum 0, Maximum 100 and MajorCount 5 give 0, 25, 50, 75 and 100. MajorCount 1
    ''' gives one label at Minimum, and 0 gives none.
    ''' </summary>
    Public Sub BuildAxisLabels(ByRef axis As AxisParmsType, ByRef Subs As AXSubsType)

        Dim labelFormat, labelText As String
        Dim i, intvalue As Integer
        Dim value As Double
        If (axis.Ref.Type = 1) Then

            Dim labeltic As Integer
            labeltic = axis.Ref.MajorCount - 1
            axis.Ref.Label.Text = ""
            If (Len(Subs.Fmt) > 0) Then
                labelFormat = Subs.Fmt
            Else
                labelFormat = Smoothing.BuildFormatString(axis.Ref.DecimalsIn, axis.Ref.Characters, True)
            End If
            axis.Ref.NumRefs = labeltic + 1
            ReDim axis.Ref.RefLab(axis.Ref.NumRefs)
            ReDim axis.Ref.RefValue(axis.Ref.NumRefs)
            ' i counts from 0, so labels go to RefLab(i + 1) to keep the 1-based layout.
            For i = 0 To labeltic
                If (axis.LogFormat = 0) Then
                    If i = 0 Then
                        value = axis.Ref.Minimum
                    ElseIf i = labeltic Then
                        value = axis.Ref.Maximum
                    Else
                        value = axis.Ref.Minimum + (axis.Ref.Maximum - axis.Ref.Minimum) * i / labeltic
                    End If
                    ' When Globals.LogScaled is nonzero, the absolute value is printed, so -20 is
                    ' labelled 20.
                    If Globals.LogScaled <> 0 Then
                        value = Math.Abs(value)
                    End If
                    labelText = Format(value, labelFormat)
                Else ' log format
                    ' Exponent labels count down from Maximum in whole steps and are prefixed with
                    ' resource string 2681.
                    If (i = labeltic) Then
                        intvalue = CInt(axis.Ref.Maximum)
                    Else
                        intvalue = CInt(axis.Ref.Maximum - (labeltic - i))
                    End If
                    If (axis.LogFormat = 0) Then
                        If (intvalue < 300) Then
                            labelText = Trim(Str(10 ^ intvalue))
                        Else
                            labelText = StringTable.GetResourceString(260279)
                        End If
                    Else
                        labelText = StringTable.GetResourceString(2681) + Trim(Str(intvalue))
                    End If

                End If
                axis.Ref.Label.Text = labelText
                axis.Ref.RefLab(i + 1) = labelText

            Next i
            labelText = ""
            labelFormat = ""

        End If

    End Sub

    ''' <summary>
    ''' Copies only the layout fields of a text line: both alignments, the margins above and below,
    ''' the two shifts and the rotation. Text and the other fields of TextB keep their values.
    ''' </summary>
    Public Sub CopyTextLine(ByVal TextA As TextLineStructure, ByRef TextB As TextLineStructure)

        TextB.HortAlign = TextA.HortAlign
        TextB.VertAlign = TextA.VertAlign
        TextB.MarginAbove = TextA.MarginAbove
        TextB.MarginBelow = TextA.MarginBelow
        TextB.ShiftH = TextA.ShiftH
        TextB.ShiftV = TextA.ShiftV
        TextB.Rotation = TextA.Rotation

    End Sub

    Public Sub ResetPlotLayout(ByRef PlotType As ScatterPlotType)
    End Sub

    Public Sub SetLayoutFlag(ByRef Flag As Integer, ByRef PlotType As ScatterPlotType)
    End Sub

    ''' <summary>
    ''' Draws an active, non-empty text line at (XCoord, YCoord) with its own alignment. Before
    ''' drawing, six marker strings from the resource table are replaced: two with
    ''' Globals.PunctuationChar, two with Globals.PowerChar and two with Globals.SubDownChar. Text
    ''' is ByRef, so the replacements remain in the caller's structure.
    ''' </summary>
    Public Sub DrawTextLine(ByRef XCoord As Integer, ByRef YCoord As Integer, ByRef Text As TextLineStructure, ByRef PlotRegionNum As Integer, ByRef gr As Graphics)

        ' And evaluates both sides. Len of empty or Nothing text is 0, so such text is skipped.
        If (Len(Text.Text) > 0 And Text.Active) Then
            If InStr(Text.Text, StringTable.GetResourceString(250625)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(250625), Globals.PunctuationChar)
            End If
            If InStr(Text.Text, StringTable.GetResourceString(260019)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(260019), Globals.PunctuationChar)
            End If
            If InStr(Text.Text, StringTable.GetResourceString(260026)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(260026), Globals.PowerChar)
            End If
            If InStr(Text.Text, StringTable.GetResourceString(265114)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(265114), Globals.PowerChar)
            End If
            If InStr(Text.Text, StringTable.GetResourceString(260192)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(260192), Globals.SubDownChar)
            End If
            If InStr(Text.Text, StringTable.GetResourceString(265322)) > 0 Then
                Text.Text = NumberFormatter.ReplaceWithCharacter(Text.Text, StringTable.GetResourceString(265322), Globals.SubDownChar)
            End If
            PlotRenderer.DrawTextAt(gr, Text, XCoord, YCoord, XCoord, YCoord, Text.HortAlign, Text.VertAlign)
        End If

    End Sub

    Public Sub DrawTextLine(ByRef hdc As Integer, ByRef XUL As Integer, ByRef YUL As Integer, ByRef Text As TextLineStructure, ByRef StringLength As Integer)
    End Sub

    ''' <summary>
    ''' Reduces a fill to one ARGB colour: the solid colour for brush type 1, a middle gradient stop
    ''' for type 2, and black otherwise. The stop is 1 for N of 1 or 2, 2 for 3 or 4, 3 for 5 or 6,
    ''' and 4 for 7 or 8.
    ''' </summary>
    Public Function GetFillArgb(ByRef FillColorTemp As FillStructure) As Integer
        Dim IntermediateN As Integer
        Select Case FillColorTemp.BrushType
            Case 1
                GetFillArgb = FillColorTemp.SolidColor.ToArgb
            Case 2
                Select Case FillColorTemp.Gradient.N
                    Case 1, 2
                        IntermediateN = 1
                    Case 3, 4
                        IntermediateN = 2
                    Case 5, 6
                        IntermediateN = 3
                    Case 7, 8
                        IntermediateN = 4
                    Case Else
                        ' Larger N uses CInt(N / 2), which rounds halves to even, so N = 9 picks
                        ' stop 4 and N = 11 picks stop 6; N = 0 gives index 0.
                        IntermediateN = CInt(FillColorTemp.Gradient.N / 2)
                End Select

                GetFillArgb = FillColorTemp.Gradient.Color(IntermediateN).ToArgb
            Case Else
                GetFillArgb = (Color.Black).ToArgb
        End Select
    End Function

    Public Sub DrawLine(ByRef hdc As Integer, ByRef X0 As Integer, ByRef Y0 As Integer, ByRef X1 As Integer, ByRef Y1 As Integer, ByRef UL As Integer, ByRef LineStyle As Integer)
    End Sub

    ''' <summary>
    ''' Draws a one-pixel black line with every coordinate multiplied by the fixed factor ScreenFac.
    ''' Pens.Black is a shared system pen, so it is not disposed.
    ''' </summary>
    Public Sub DrawLine(ByRef gr As Graphics, ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByRef UL As Integer, ByRef LineStyle As Integer)
        Dim ScreenFac As Single
        Dim mypen As System.Drawing.Pen = Pens.Black
        ScreenFac = 0.06111111F
        gr.DrawLine(mypen, X0 * ScreenFac, Y0 * ScreenFac, X1 * ScreenFac, Y1 * ScreenFac)
    End Sub

    ''' <summary>
    ''' Draws with the caller's pen at unscaled coordinates; the caller keeps ownership of the pen.
    ''' </summary>
    Public Sub DrawLine(ByRef gr As Graphics, ByVal mypen As Pen, ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X1 As Integer, ByVal Y1 As Integer)

        gr.DrawLine(mypen, X0, Y0, X1, Y1)

    End Sub

    ''' <summary>
    ''' Draws a line coloured by a fill, which may be a gradient. A working fill comes from
    ''' DataFileUtils.DeepClone of fillcolor, with IsColorBar cleared and Bounds set to the
    ''' segment's bounding box. ArrowRenderer.CreateFillBrush then makes the brush for line type LT,
    ''' and the pen is at least 1 wide.
    ''' </summary>
    Public Sub DrawBrushLine(ByVal xin0 As Integer, ByVal yin0 As Integer, ByVal xin1 As Integer, ByVal yin1 As Integer, ByVal LW As Integer, ByVal LT As Integer, ByVal fillcolor As FillStructure, ByRef gr As Graphics)
        Dim fill1 As FillStructure
        Dim br1 As Brush
        Dim pen1 As Pen
        Dim xmax, xmin As Integer
        Dim xwidth As Single
        Dim ymax, ymin As Integer
        Dim yheight As Single
        fill1 = CType(DataFileUtils.DeepClone(fillcolor), FillStructure)
        fill1.IsColorBar = False
        xmax = MathHelper.Max2(xin0, xin1)
        ymax = MathHelper.Max2(yin0, yin1)
        xmin = MathHelper.Min2(xin0, xin1)
        ymin = MathHelper.Min2(yin0, yin1)
        yheight = Math.Abs(ymax - ymin)
        xwidth = Math.Abs(xmax - xmin)
        ' Width and height are kept at 1 or more, so a horizontal or vertical segment still gets a
        ' non-empty box: (10, 5) to (40, 5) gives a 30 × 1 box at (10, 5).
        fill1.Bounds.Height = MathHelper.Max2(yheight, 1.0F)
        fill1.Bounds.Width = MathHelper.Max2(xwidth, 1.0F)
        fill1.Bounds.X = xmin
        fill1.Bounds.Y = ymin
        br1 = New SolidBrush(Color.Black)
        ArrowRenderer.CreateFillBrush(LT, 1, fill1, br1)

        pen1 = New Pen(br1, MathHelper.Max2(LW, 1))
        gr.DrawLine(pen1, xin0, yin0, xin1, yin1)
        ' The pen and brush are created in this method and disposed here.
        pen1.Dispose()
        br1.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a line with the pen from ConnectorMath.SetLine, lengthening horizontal and vertical
    ''' segments by the AddToStart and AddToEnd amounts in LA. Diagonal segments keep their
    ''' endpoints. Nothing is drawn if any adjusted coordinate is negative.
    ''' </summary>
    Public Sub DrawConnector(ByVal LT As Integer,
    ByVal xin0 As Integer,
    ByVal yin0 As Integer,
    ByVal xin1 As Integer,
    ByVal yin1 As Integer,
    ByVal LG As LineGroupsStructure,
    ByVal LA As LineAddEndsType,
    ByVal SG As SymbolGroupsStructure,
    ByRef gr As Graphics)
        Dim LP As LinePointsStructure
        Dim mypen As Pen
        Dim XD, YD, XUL, XLR, YUL, YLR As Single
        mypen = New Pen(System.Drawing.Color.Black, 1)
        XD = Math.Abs(xin0 - xin1)
        YD = Math.Abs(yin0 - yin1)
        XUL = xin0
        XLR = xin1
        YUL = yin0
        YLR = yin1
        ' Vertical: the larger y gains AddToStart and the smaller y loses AddToEnd, whichever end
        ' was given first. (x, 100) to (x, 40) with 5 and 3 becomes 105 to 37.
        If (xin0 = xin1) Then
            If yin0 > yin1 Then
                YUL = yin0 + LA.AddToStart
                YLR = yin1 - LA.AddToEnd
            Else
                YUL = yin1 + LA.AddToStart
                YLR = yin0 - LA.AddToEnd
            End If
        ElseIf (yin0 = yin1) Then
            If xin0 < xin1 Then
                XUL = xin0 - LA.AddToStart
                XLR = xin1 + LA.AddToEnd
            Else
                XUL = xin1 - LA.AddToStart
                XLR = xin0 + LA.AddToEnd
            End If
        End If

        If (XUL >= 0 And XLR >= 0 And YUL >= 0 And YLR >= 0) Then
            LP.BX1 = XUL
            LP.BY1 = YUL
            LP.BX2 = XLR
            LP.BY2 = YLR
            LP.X1 = XUL
            LP.X2 = XLR
            LP.Y1 = YUL
            LP.Y2 = YLR
            ' The initial black pen is disposed before SetLine, and the line is drawn with
            ' whatever pen SetLine leaves in mypen. The final Dispose releases that pen, or the
            ' first one when nothing was drawn.
            mypen.Dispose()
            ConnectorMath.SetLine(LT, LG, LP, mypen, SG)
            gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            gr.DrawLine(mypen, XUL, YUL, XLR, YLR)
        End If
        mypen.Dispose()
    End Sub

    ''' <summary>
    ''' Works like DrawConnector without the end extensions or the negative-coordinate check.
    ''' Horizontal and vertical segments are only reordered, larger y first or smaller x first,
    ''' before SetLine supplies the pen.
    ''' </summary>
    Public Sub DrawSegment(ByVal LT As Integer,
   ByVal xin0 As Integer,
   ByVal yin0 As Integer,
   ByVal xin1 As Integer,
   ByVal yin1 As Integer,
   ByRef LG As LineGroupsStructure,
   ByRef SG As SymbolGroupsStructure,
   ByRef gr As Graphics)
        Dim LP As LinePointsStructure
        Dim mypen As Pen
        Dim XD, YD, XUL, XLR, YUL, YLR As Single
        mypen = New Pen(System.Drawing.Color.Black, 1)
        XD = Math.Abs(xin0 - xin1)
        YD = Math.Abs(yin0 - yin1)
        XUL = xin0
        XLR = xin1
        YUL = yin0
        YLR = yin1
        If (xin0 = xin1) Then
            If yin0 > yin1 Then
                YUL = yin0
                YLR = yin1
            Else
                YUL = yin1
                YLR = yin0
            End If
        ElseIf (yin0 = yin1) Then
            If xin0 < xin1 Then
                XUL = xin0
                XLR = xin1
            Else
                XUL = xin1
                XLR = xin0
            End If
        End If
        LP.BX1 = XUL
        LP.BY1 = YUL
        LP.BX2 = XLR
        LP.BY2 = YLR
        LP.X1 = XUL
        LP.X2 = XLR
        LP.Y1 = YUL
        LP.Y2 = YLR
        mypen.Dispose()
        ConnectorMath.SetLine(LT, LG, LP, mypen, SG)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        gr.DrawLine(mypen, XUL, YUL, XLR, YLR)
        mypen.Dispose()

    End Sub

    ''' <summary>
    ''' Line type 16 is drawn as type 2 with the endpoints in their given order; other types reorder
    ''' horizontal and vertical segments as DrawSegment does. As in DrawConnector, nothing is drawn
    ''' when a coordinate is negative.
    ''' </summary>
    Public Sub DrawLine(ByVal LT As Integer,
    ByVal xin0 As Integer,
    ByVal yin0 As Integer,
    ByVal xin1 As Integer,
    ByVal yin1 As Integer,
    ByRef LG As LineGroupsStructure,
    ByRef SG As SymbolGroupsStructure,
    ByRef gr As Graphics)
        Dim LineTypetemp As Integer
        Dim LP As LinePointsStructure
        Dim mypen As Pen
        Dim XD, YD, XUL, XLR, YUL, YLR As Single
        mypen = New Pen(System.Drawing.Color.Black, 1)
        XD = Math.Abs(xin0 - xin1)
        YD = Math.Abs(yin0 - yin1)
        XUL = xin0
        XLR = xin1
        YUL = yin0
        YLR = yin1
        LineTypetemp = LT
        Select Case LineTypetemp
            Case 16
                LineTypetemp = 2
            Case Else
                If (xin0 = xin1) Then
                    If yin0 > yin1 Then
                        YUL = yin0
                        YLR = yin1
                    Else
                        YUL = yin1
                        YLR = yin0
                    End If
                ElseIf (yin0 = yin1) Then
                    If xin0 < xin1 Then
                        XUL = xin0
                        XLR = xin1
                    Else
                        XUL = xin1
                        XLR = xin0
                    End If
                End If
        End Select
        If (XUL >= 0 And XLR >= 0 And YUL >= 0 And YLR >= 0) Then
            LP.BX1 = XUL
            LP.BY1 = YUL
            LP.BX2 = XLR
            LP.BY2 = YLR
            LP.X1 = XUL
            LP.X2 = XLR
            LP.Y1 = YUL
            LP.Y2 = YLR
            mypen.Dispose()
            ConnectorMath.SetLine(LineTypetemp, LG, LP, mypen, SG)
            gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            gr.DrawLine(mypen, XUL, YUL, XLR, YLR)
        End If
        mypen.Dispose()
    End Sub

    ''' <summary>
    ''' Fills a marker of side symbolsize whose bounding box has its top-left corner at (xc, yc),
    ''' not its centre: a square for sizes up to 2, a circle above that. Antialiasing is switched on
    ''' for the fill, and the previous smoothing mode is restored afterwards.
    ''' </summary>
    Public Sub FillMarker(ByVal xc As Integer, ByVal yc As Integer, ByVal symbolsize As Integer, ByVal brsh As Brush, ByRef g As Graphics)
        Dim X1, Y1 As Integer
        Dim smooth1 As Integer
        ' The mode is held in an Integer through the implicit conversion Option Strict Off allows,
        ' and converted back at the end.
        smooth1 = g.SmoothingMode
        X1 = xc + symbolsize
        Y1 = yc + symbolsize
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If (symbolsize <= 2) Then
            g.FillRectangle(brsh, xc, yc, symbolsize, symbolsize)
        Else
            g.FillEllipse(brsh, xc, yc, symbolsize, symbolsize)
        End If
        g.SmoothingMode = smooth1

    End Sub

    Public Sub DrawLineType(ByRef LineTypeNumber As Integer, ByRef line1 As LineType)
    End Sub

    ''' <summary>
    ''' Draws line1 through the scaled black DrawLine overload, passing zero for UL and LineStyle.
    ''' </summary>
    Public Sub DrawLineType(ByRef gr As Graphics, ByRef line1 As LineType)
        Dim LineStyle, UL As Integer
        DrawLine(gr, line1.X0, line1.Y0, line1.X1, line1.Y1, UL, LineStyle)
    End Sub

    Public Sub SetLabelText(ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Text As String)
    End Sub

    ''' <summary>
    ''' Builds labels for all four axes. Left and right use the format FormatSettings.GetBlankLabel
    ''' gives for VVarNo, or resource string 27325 when that is empty. Bottom and top use the one
    ''' for HVarNo with no default, so an empty format there makes BuildAxisLabels build one from
    ''' DecimalsIn. Each axis is labelled only if its Ref.Type is 1.
    ''' </summary>
    Public Sub ApplyAxisFormats(ByRef PlotType As ScatterPlotType, ByRef Subs As SPSubsType)
        Dim AxisSubs As AXSubsType
        AxisSubs.Fmt = FormatSettings.GetBlankLabel(Subs.VVarNo)
        If Len(AxisSubs.Fmt) = 0 Then AxisSubs.Fmt = StringTable.GetResourceString(27325)
        BuildAxisLabels(PlotType.AxisLeft, AxisSubs)
        BuildAxisLabels(PlotType.AxisRight, AxisSubs)
        AxisSubs.Fmt = FormatSettings.GetBlankLabel(Subs.HVarNo)
        BuildAxisLabels(PlotType.AxisBottom, AxisSubs)
        BuildAxisLabels(PlotType.AxisTop, AxisSubs)
    End Sub

    Public Sub ApplyAxisFormats(ByRef gr As Graphics, ByRef PlotType As ScatterPlotType, ByRef Subs As SPSubsType)
    End Sub

    ''' <summary>
    ''' Returns a new pen of the given colour and width. Style is cast to DashStyle, where 0 is
    ''' Solid, 1 Dash, 2 Dot, 3 DashDot, 4 DashDotDot and 5 Custom. The caller owns the pen and must
    ''' dispose it.
    ''' </summary>
    Public Function CreatePen(ByRef PenColor As Color, ByRef Style As Integer, ByRef Width As Integer) As Pen
        Dim pen1 As New Pen(PenColor)
        pen1.DashStyle = CType(Style, Drawing2D.DashStyle)
        pen1.Width = Width
        Return pen1
    End Function

    Public Sub ApplyPen(ByRef PN As PenType)
    End Sub

    Public Sub ConfigureBounds(ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Value6 As Integer, ByRef Value7 As Integer, ByRef Value8 As Integer)
    End Sub

    Public Sub SetControlBounds(ByRef Left As Integer, ByRef Top As Integer, ByRef Ctl As Control, ByRef Width As Integer, ByRef Height As Integer, ByRef Mode As Integer)
    End Sub

    Public Sub FillMarker(ByRef hdc As Integer, ByRef xc As Integer, ByRef yc As Integer, ByRef symbolsize As Integer)
    End Sub

    ''' <summary>
    ''' Draws a zero-length line at (xc, yc) through the scaled black DrawLine overload.
    ''' </summary>
    Public Sub FillMarker(ByRef gr As Graphics, ByRef xc As Integer, ByRef yc As Integer, ByRef UL As Integer)
        Dim LineStyle As Integer
        DrawLine(gr, xc, yc, xc, yc, UL, LineStyle)
    End Sub

    Public Sub ReadPointBuffer(ByRef hdc As Integer, ByRef Points() As PointApiType, ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer)
    End Sub

    Public Sub FillPlotRect(ByRef hdc As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef Value1 As Integer, ByRef Value2 As Integer)
    End Sub

    Public Sub FillPlotRect(ByRef gr As Graphics, ByRef X As Integer, ByRef Y As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef Value1 As Integer, ByRef Value2 As Integer)
        Dim br As Brush
        gr.FillRectangle(br, CSng(X), CSng(Y), CSng(Width), CSng(Height))
    End Sub

    Public Sub ResetPlotBounds(ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer, ByRef Value6 As Integer, ByRef Value7 As Integer)
    End Sub

    Public Sub LogWriteEntry(ByRef FileHandle As Integer, ByRef Text As String, ByRef Level As Integer)
    End Sub

    ''' <summary>
    ''' Returns a × b × 10^n by repeated multiplication or division by 10, so a = 3, b = 4 and n =
    ''' -2 give 0.12. The product a * b uses Integer arithmetic and becomes Double only afterwards,
    ''' so a product beyond Integer range raises OverflowException under Visual Basic's default
    ''' overflow checking.
    ''' </summary>
    Public Function ScaleByPowerOfTen(ByVal a As Integer, ByVal b As Integer, ByVal n As Integer) As Double

        Dim i As Integer
        Dim j As Integer

        ScaleByPowerOfTen = a * b
        If (n > 0) Then
            For j = 1 To n
                ScaleByPowerOfTen = ScaleByPowerOfTen * 10.0#
            Next j
        ElseIf (n <> 0) Then
            For i = 1 To (-n)
                ScaleByPowerOfTen = ScaleByPowerOfTen / 10.0#
            Next i
        End If
    End Function

    ''' <summary>
    ''' Opens the fill dialog through EditFill for a fresh fill, sets that fill's Bounds to the page
    ''' rectangle from Meta.RightEdge and Meta.Bottom, and switches the graphics page unit to
    ''' pixels.
    ''' </summary>
    Public Sub InitPageSize(ByRef gr As Graphics, ByRef PlotType As ScatterPlotType)
        Dim PageRect As New RectangleF(0, 0, PlotType.Meta.RightEdge, PlotType.Meta.Bottom)
        Dim fill1 As FillStructure
        EditFill(fill1)
        fill1.Bounds = PageRect
        gr.PageUnit = GraphicsUnit.Pixel
    End Sub

    ''' <summary>
    ''' Builds a page rectangle from Meta.RightEdge and Meta.Bottom scaled by Globals.ScreenScale,
    ''' with a device context taken from the main form's Graphics. The handle from GetHdc is
    ''' released before that Graphics is disposed, as GDI+ requires ReleaseHdc before the Graphics
    ''' is used further.
    ''' </summary>
    Public Sub RenderToMetafile(ByRef gr As Graphics, ByRef Meta As Metafile, ByRef PlotType As ScatterPlotType, ByRef Symbol() As SymType, ByRef Font As FontType, ByRef MGDCharacter As Integer, ByRef MFN As String)
        Dim PageRect As RectangleF
        Dim FormGraphics As Graphics = AppHost.AxisDialogs.GetMainForm().CreateGraphics()
        Dim hdc As IntPtr = FormGraphics.GetHdc()
        PageRect = New RectangleF(0, 0, PlotType.Meta.RightEdge * Globals.ScreenScale, PlotType.Meta.Bottom * Globals.ScreenScale)
        FormGraphics.ReleaseHdc(hdc)
        FormGraphics.Dispose()
    End Sub

    Public Sub InitPageSize(ByRef hdc As Integer, ByRef PlotType As ScatterPlotType, ByRef Symbol() As SymType, ByRef Font As FontType, ByRef MGDCharacter As Integer, ByRef MFN As String)
    End Sub

    ''' <summary>
    ''' Sets the legend's group count from the plot data, and gives TitleTop1 the colour from
    ''' Globals.ColumnWidths(0) and the default font. TitleTop1 is then assigned to the other three
    ''' titles and the four axis labels, so it must be styled first. The legend label gets only the
    ''' default font name.
    ''' </summary>
    Public Sub ApplyLegendTitles(ByRef PlotType As ScatterPlotType)

        PlotType.Legend.NumGroups = PlotType.PD.NumGroups

        PlotType.Labs.TitleTop1.Color = Globals.ColumnWidths(0)
        PlotType.Labs.TitleTop1.Font = Globals.FontDefault
        PlotType.Labs.TitleTop2 = PlotType.Labs.TitleTop1
        PlotType.Labs.TitleBottom2 = PlotType.Labs.TitleTop1
        PlotType.Labs.TitleBottom1 = PlotType.Labs.TitleTop1
        PlotType.AxisBottom.Label = PlotType.Labs.TitleTop1
        PlotType.AxisTop.Label = PlotType.Labs.TitleTop1
        PlotType.AxisLeft.Label = PlotType.Labs.TitleTop1
        PlotType.AxisRight.Label = PlotType.Labs.TitleTop1

        PlotType.Legend.Label.Font.FontName = Globals.FontDefault.FontName
    End Sub

    ''' <summary>
    ''' Rotates (X, Y) about the origin by Angle with the standard rotation formulas, using
    ''' ConnectorMath.Sine and ConnectorMath.Cosine, and rounds each result to an Integer with CInt.
    ''' </summary>
    Public Sub RotatePoint(ByVal X As Single, ByVal Y As Single, ByVal Angle As Integer, ByRef OutX As Integer, ByRef OutY As Integer)
        Dim CosA As Double
        Dim SinA As Double = ConnectorMath.Sine(Angle)
        CosA = ConnectorMath.Cosine(Angle)
        OutX = CInt(X * CosA - Y * SinA)
        OutY = CInt(X * SinA + Y * CosA)
    End Sub

    ''' <summary>
    ''' Rounds a positive value to 1, 2, 5 or 10 times a power of base. The exponent is the floor of
    ''' LogBase, so fraction runs from 1 up to base. RoundMode 0 picks the nearest step using
    ''' thresholds 1.5, 3 and 7; RoundMode 1 takes the next step at or above. With base 10, 260
    ''' gives 200 in mode 0 and 500 in mode 1, and 340 gives 500 in both. Non-positive input, or any
    ''' other RoundMode, returns 0.
    ''' </summary>
    Public Function NiceNumber(ByVal value As Double, ByVal base As Double, ByVal RoundMode As Integer) As Double
        Dim result As Double
        Dim nice As Double
        If value > 0 And base > 0 Then
            Dim exponent As Integer = CInt(Math.Floor(LogBase(value, base)))
            Dim fraction As Double
            Dim power As Double = base ^ exponent
            fraction = value / power
            Select Case RoundMode
                Case 0
                    If fraction < 1.5 Then
                        nice = 1
                    ElseIf fraction < 3 Then
                        nice = 2
                    ElseIf fraction < 7 Then
                        nice = 5
                    Else
                        nice = 10
                    End If
                Case 1
                    If fraction <= 1 Then
                        nice = 1
                    ElseIf fraction <= 2 Then
                        nice = 2
                    ElseIf fraction <= 5 Then
                        nice = 5
                    Else
                        nice = 10
                    End If
            End Select
            result = nice * power
        Else
            result = 0
        End If
        Return result
    End Function

    ''' <summary>
    ''' Runs only when Globals.LogScaled is 0 and the legend has groups. It takes the longest of the
    ''' legend label and each group's symbol text, caps it at 6 characters, adds 2, and multiplies
    ''' by the font size and 39. A longest text of 9 at size 10 gives (6 + 2) × 10 × 39 = 3120.
    ''' Otherwise LegendLength keeps its value.
    ''' </summary>
    Public Sub ComputeLegendLength(ByRef plottype As ScatterPlotType, ByRef mysymbol() As SymType)
        Dim i As Integer
        If Globals.LogScaled = 0 Then
            If plottype.Legend.NumGroups > 0 Then
                plottype.Meta.LegendLength = Len(plottype.Legend.Label.Text)
                For i = 1 To plottype.Legend.NumGroups
                    If plottype.Meta.LegendLength < Len(mysymbol(i).Text) Then
                        plottype.Meta.LegendLength = Len(mysymbol(i).Text)
                    End If
                Next
                If plottype.Meta.LegendLength > 6 Then
                    plottype.Meta.LegendLength = 6
                End If
                plottype.Meta.LegendLength = (plottype.Meta.LegendLength + 2) * plottype.Legend.Label.Font.Size * 39
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for a file name through FileNameHelper.GetFileName with two resource strings and
    ''' returns it in Title. The file is opened for random access with records of
    ''' Globals.RecordLength, on a handle from FreeFile returned in FILE_HANDLE; the caller closes
    ''' it with FileClose.
    ''' </summary>
    Public Sub OpenDataFile(ByRef Title As String, ByRef FILE_HANDLE As Integer)
        Title = FileNameHelper.GetFileName(StringTable.GetResourceString(838532), StringTable.GetResourceString(838539))
        FILE_HANDLE = FreeFile()
        FileOpen(FILE_HANDLE, Title, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Globals.RecordLength)
    End Sub

    ''' <summary>
    ''' Appends a non-empty value at placearray(numplace + 1) and increments numplace, growing the
    ''' array by one element when needed. A numplace of 0 starts a fresh one-element array and
    ''' discards any earlier contents. value &gt; "" is True for any non-empty string, and Nothing
    ''' compares as empty, so empty values are ignored.
    ''' </summary>
    Public Sub AppendToList(ByRef numplace As Integer, ByRef value As String, ByRef placearray() As String)
        If value > "" Then
            If numplace = 0 Then
                ReDim placearray(0)
            End If
            numplace = numplace + 1
            If numplace > UBound(placearray, 1) Then
                ReDim Preserve placearray(numplace)
            End If
            placearray(numplace) = value
        End If
    End Sub
End Module
