' Groups run settings and display layouts as value types. TableContainer holds integers, text,
' doubles, enums and arrays as one record, and its two methods add footer text to a header only
' when Setting03 or Setting02 has a given value. BAPSubType fills three BAPDetailType point lists
' at fixed offsets from Xstart and can then hand each one to BuildDetailText. DesignStage gives
' numbered stages after an unset zero, and ScaleLevel gives signed levels around a zero default.
Partial Module PriorModule


    ''' <summary>
    ''' As a Structure this is copied on assignment, but the array fields (SubjectCounts, Indices,
    ''' ResultGrid) are references, so a copy still shares their contents with the original.
    ''' </summary>
    Public Structure TableContainer
        '整数
        Public TrialNumber As Integer
        Public Replicates As Integer
        'テキスト
        Public ProjectTitle As String
        Public Seed As Integer

        Public InputFile As String
        Public OutputFile As String
        Public ReportTitle As String
        Public Notes As String
        Public Comment As String

        'レイアウト関連
        Public MaxIterations As Integer

        Public Precision As Integer
        Public BurnInPeriod As Integer
        Public ThinInterval As Integer

        Public ChainCount As Integer

        'START20131203
        Public ChainLength As Integer

        Public LabelA As String
        Public LabelB As String
        Public LabelC As String
        Public LabelD As String
        Public LabelE As String
        'END20131203

        '追加2014_12_16
        Public SubjectCounts() As Integer
        Public GroupCount As Integer
        '終了追加2014_12_16

        '追加2017_6_23
        Public Alpha As Double
        Public Beta As Double
        Public Gamma As Double
        Public Delta As Double
        Public Epsilon As Double
        Public Zeta As Double
        Public Eta As Double
        Public Theta As Double
        Public Iota As Double
        Public Kappa As Double
        Public Lambda As Double
        Public Mu As Double
        Public Nu As Double
        Public Xi As Double
        Public Omicron As Double
        Public Pi As Double
        ''' <summary>
        ''' ReportSettingsError puts Rho into its footer text with plain ToString, so the current
        ''' culture sets the decimal separator and digits.
        ''' </summary>
        Public Rho As Double

        ''' <summary>
        ''' Setting02 and Setting03 decide whether ReportSettingsError and ValidateHypothesisType
        ''' write anything.
        ''' </summary>
        Public Setting01 As Integer
        Public Setting02 As Integer
        Public Setting03 As Integer
        Public Setting04 As Integer
        Public Setting05 As Integer


        '20200226========================================►
        Public Text01 As String
        Public Text02 As String
        Public Text03 As String
        Public Text04 As String
        Public Text05 As String
        'START20141226
        Public Text06 As String
        'START20180521
        Public Text07 As String
        Public Dropout As DropoutTables.DropoutType
        Public Setting06 As Integer
        Public Setting07 As Integer
        Public Setting08 As Integer
        Public Setting09 As Integer

        'START20171110対立仮説
        Public AlternativeHypothesis As Pass2023.Enums._AltHypo2
        'START20190624
        Public HypothesisDirection As Pass2023.Enums._AltHypoDirection2
        Public TailDirection As Pass2023.Enums._AltHypoDirection3
        'END20190624
        'END20171110

        '20200226========================================◄

        '表用
        Public Setting10 As Integer
        Public Setting11 As Integer
        Public Setting12 As Integer
        Public Setting13 As Integer
        Public Setting14 As Integer
        Public Setting15 As Integer
        Public Setting16 As Integer
        Public Setting17 As Integer
        Public Setting18 As Integer
        Public Setting19 As Integer
        'START20191110
        Public Setting20 As Integer
        Public Setting21 As Integer
        Public Setting22 As Integer
        'END20191110
        Public Setting23 As Integer
        Public Setting24 As Integer
        Public Setting25 As Integer
        Public Setting26 As Integer
        Public Setting27 As Integer
        Public Setting28 As Integer
        Public Setting29 As Integer
        Public Setting30 As Integer
        Public Setting31 As Integer
        Public Setting32 As Integer
        Public Setting33 As Integer
        'START20190702
        Public Setting34 As Integer
        Public Setting35 As Integer
        Public Setting36 As Integer
        Public Setting37 As Integer
        'END20190702
        Public Setting38 As Integer
        Public Setting39 As Integer
        Public Setting40 As Integer
        Public Setting41 As Integer
        Public Setting42 As Integer
        Public Setting43 As Integer
        Public Setting44 As Integer
        Public Setting45 As Integer
        Public Setting46 As Integer
        Public Setting47 As Integer
        Public Setting48 As Integer
        Public Setting49 As Integer

        Public Setting50 As Integer
        Public Setting51 As Integer
        Public Setting52 As Integer
        Public Setting53 As Integer
        Public Setting54 As Integer

        Public Setting55 As Integer
        Public Setting56 As Integer
        Public Setting57 As Integer
        Public Setting58 As Integer
        Public Setting59 As Integer
        Public Setting60 As Integer

        Public Setting61 As Integer
        Public Setting62 As Integer

        Public Setting63 As Integer
        Public Setting64 As Integer
        Public Setting65 As Integer
        Public Setting66 As Integer
        Public Setting67 As Integer
        Public Setting68 As Integer
        Public Setting69 As Integer
        Public Setting70 As Integer
        Public Setting71 As Integer
        Public Setting72 As Integer


        Public ChartType As PanelObjects.PassChartType
        Public PlotType As PanelObjects.PassPlotType

        '20170630
        Public ResultGrid As StatisticsModule.TableCell(,,,,)

        '170628
        Public Indices() As Integer

        '20231117
        Public LastIndex As Integer

        ''' <summary>
        ''' Writes only when Setting03 is not exactly 1. For example, with Setting03 = 0 and number
        ''' = 3, the footer is the first resource string, then "3", then the second, passed with
        ''' header and two zero arguments. With Setting03 = 1 nothing is passed.
        ''' </summary>
        Public Sub ValidateHypothesisType(ByVal number As Integer, ByRef header As PanelObjects.HeType)
            If Setting03 <> 1 Then
                ' number.ToString is put between two resource strings, so the caller's number
                ' appears as text inside the message.
                Dim footerText As String = StringTable.GetResourceString(1434520) + number.ToString + StringTable.GetResourceString(87409)
                ArgumentBridge.WriteFirstFooter(footerText, 0, header, 0)
            End If
        End Sub

        ''' <summary>
        ''' Unlike ValidateHypothesisType, this writes only when Setting02 equals 1. Any other
        ''' value, including 0, leaves header untouched by this method.
        ''' </summary>
        Public Sub ReportSettingsError(ByRef header As PanelObjects.HeType)
            If Setting02 = 1 Then
                Dim line0 As String = StringTable.GetResourceString(1434650)
                ' Of the seven parts, only this line adds a field value (Rho). The other six are
                ' fixed resource strings.
                Dim line1 As String = StringTable.GetResourceString(1434691) + Rho.ToString + StringTable.GetResourceString(74466)
                Dim line2 As String = StringTable.GetResourceString(1434825)
                Dim line3 As String = StringTable.GetResourceString(1434934)
                Dim line4 As String = StringTable.GetResourceString(1435084)
                Dim line5 As String = StringTable.GetResourceString(1435234)
                Dim line6 As String = StringTable.GetResourceString(1435301)
                ' The seven parts are joined with no separators between them, so any spacing or
                ' line breaks must come from the resource strings.
                ArgumentBridge.WriteFourthFooter(line0 + line1 + line2 + line3 + line4 + line5 + line6, header, 0)
            End If
        End Sub
    End Structure

    Partial Public Structure BAPSubType

        ''' <summary>
        ''' ReDim makes Points run from 0 to PointCount, so index 0 is unused and positions start at 1. Any
        ''' earlier contents of Points are discarded. With Xstart 10 the Weibull positions are 35 and 36.
        ''' </summary>
        Public Sub SetWeibullParameters(ByVal buildText As Integer)
            XWeibull.PointCount = 2
            ReDim XWeibull.Points(XWeibull.PointCount)
            XWeibull.Points(1) = 25 + Xstart
            XWeibull.Points(2) = 26 + Xstart
            ' The text is built only when buildText is exactly 1. Other values, such as 0 or 2,
            ' leave the points set and the text unchanged.
            If buildText = 1 Then
                BuildDetailText(XWeibull)
            End If
        End Sub
        ''' <summary>
        ''' Takes the offsets 27 and 28, just after the Weibull pair. With Xstart 10 this gives 37
        ''' and 38.
        ''' </summary>
        Public Sub SetCustomParameters(ByVal buildText As Integer)
            XCustom1.PointCount = 2
            ReDim XCustom1.Points(XCustom1.PointCount)
            XCustom1.Points(1) = 27 + Xstart
            XCustom1.Points(2) = 28 + Xstart
            If buildText = 1 Then
                BuildDetailText(XCustom1)
            End If
        End Sub
        ''' <summary>
        ''' Sets a single point at offset 29, which closes the run 25 to 29 shared by the three
        ''' setters. With Xstart 10 the point is 39, and Points(0) stays unused.
        ''' </summary>
        Public Sub SetNoneParameters(ByVal buildText As Integer)
            XNone.PointCount = 1
            ReDim XNone.Points(XNone.PointCount)
            XNone.Points(1) = 29 + Xstart
            If buildText = 1 Then
                BuildDetailText(XNone)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' PointCount should match the upper bound of Points, because Points is sized from PointCount and filled from index 1 to
    ''' PointCount.
    ''' </summary>
    <Serializable()> Public Structure BAPDetailType
        Public PointCount As Integer
        Public Points() As Integer
        Public Label As String
        Public SecondLabel As String
        Public CombinedLabel As String

    End Structure

    ''' <summary>
    ''' Values follow the declaration order, so Unset is 0 and Stage1 to Stage6 are 1 to 6.
    ''' </summary>
    Public Enum DesignStage As Integer
        Unset
        Stage1
        Stage2
        Stage3
        Stage4
        Stage5
        Stage6
    End Enum

    ''' <summary>
    ''' [Default] has no initializer and is first, so it is 0. MinusTwo is set to -2, and MinusOne
    ''' follows it as -1. One restarts at 1, so Two to Twelve are 2 to 12. Every value is distinct,
    ''' and there is no 0 apart from [Default].
    ''' </summary>
    Public Enum ScaleLevel As Integer
        [Default]
        MinusTwo = -2
        MinusOne
        One = 1
        Two
        Three
        Four
        Five
        Six
        Seven
        Eight
        Nine
        Ten
        Eleven
        Twelve
    End Enum


End Module
