Module FillDefinitions

    ''' <summary>Running sums of one group's points and the straight line fitted to them.
    ''' RegressionType is the same setting as FitType under the name the drawing loop uses.</summary>
    Public Structure FitState
        Dim FitType As Integer
        Dim Count As Integer
        Dim SumX As Double
        Dim SumY As Double
        Dim SumXX As Double
        Dim SumXY As Double
        Dim SumYY As Double
        Dim Intercept As Double
        Dim Slope As Double
        Dim RSquared As Double

        Public Property RegressionType As Integer
            Get
                Return FitType
            End Get
            Set(value As Integer)
                FitType = value
            End Set
        End Property
    End Structure

    Public Structure RankPair
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Public Structure PointValue
        Dim X As Double
        Dim Y As Double
    End Structure

    ''' <summary>The lower, median and upper quartile points of one group in sorted X order, each
    ''' the pair of points at the two ranks that straddle the quartile. The Start/Mid/End names
    ''' read the same points (1 = first rank of the pair, 2 = second).</summary>
    Public Structure GroupLineState
        Dim Rank As Integer
        Dim LowerIndex As RankPair
        Dim MedianIndex As RankPair
        Dim UpperIndex As RankPair
        Dim LowerStart As PointValue
        Dim LowerEnd As PointValue
        Dim MedianStart As PointValue
        Dim MedianEnd As PointValue
        Dim UpperStart As PointValue
        Dim UpperEnd As PointValue

        Public ReadOnly Property StartPoint1 As PointValue
            Get
                Return LowerStart
            End Get
        End Property
        Public ReadOnly Property StartPoint2 As PointValue
            Get
                Return LowerEnd
            End Get
        End Property
        Public ReadOnly Property MidPoint1 As PointValue
            Get
                Return MedianStart
            End Get
        End Property
        Public ReadOnly Property MidPoint2 As PointValue
            Get
                Return MedianEnd
            End Get
        End Property
        Public ReadOnly Property EndPoint1 As PointValue
            Get
                Return UpperStart
            End Get
        End Property
        Public ReadOnly Property EndPoint2 As PointValue
            Get
                Return UpperEnd
            End Get
        End Property
    End Structure

    ''' <summary>Point count and per-group quartile lines of the scatter being drawn;
    ''' CurrentGroup and Lines are the names the regression step reads them by.</summary>
    Public Structure PlotState
        Dim PointCount As Integer
        Dim CurrentIndex As Integer
        Dim GroupLines() As GroupLineState

        Public Property CurrentGroup As Integer
            Get
                Return CurrentIndex
            End Get
            Set(value As Integer)
                CurrentIndex = value
            End Set
        End Property

        Public ReadOnly Property Lines As GroupLineState()
            Get
                Return GroupLines
            End Get
        End Property
    End Structure

End Module
