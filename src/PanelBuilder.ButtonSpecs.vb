' Builds delimited specification strings for panel controls (tool buttons, plot buttons and
' vertical spacers) and reformats separator-delimited lists. Each builder increments the UseCount
' of the ControlItems entry at CurrentIndex. It then fills a one-based field array whose slot 0 is
' never written, and joins the fields with resource separator 86663, with none after the last
' field. The button builders call ComputeHeight first and UpdatePreviousType last, so the next
' call sees the current control in PreviousControlKind. The short overloads pass zero or Nothing,
' which the full builders treat as a request for their default sizes.
Imports Pass2023.Enums

Partial Module PanelBuilder

    Partial Public Structure PanelContext


        Function BuildButtonSpec(cEnum As _ToolButton, cHeight As Integer, cWidth As Integer, nRows As Integer, nCols As Integer) As String
            Dim cThisText As String
            Dim nButtonWidth, nButtonHeight, nSpan As Integer
            Dim cButtonText As String
            Dim cButtonType As _ButtonType
            Dim nRowIDX, nNoOfRows As Integer
            Dim cRows() As String

            ' The default span depends on what was emitted just before: 611 after a heading, 601
            ' after a subheading, and otherwise the Integer default of 0.
            Select Case PreviousControlKind
                Case _PanelControlType.Heading
                    nSpan = 611
                Case _PanelControlType.SubHeading
                    nSpan = 601
            End Select

            nButtonWidth = 27
            nButtonHeight = 27

            Select Case cEnum
                Case _ToolButton.InputSpreadsheet
                    cButtonType = _ButtonType.ButtonSpreadSheet_48

                Case _ToolButton.OutputSpreadsheet
                    cButtonType = _ButtonType.ButtonTools_24

                ' Every tool button other than the two spreadsheets adds 4 to the span. For
                ' example, ChiSquare after a heading gets 611 + 4 = 615.
                Case Else
                    cButtonType = _ButtonType.ButtonTools_24
                    nSpan += 4
            End Select

            Dim nButtonType As Integer = ComputeHeight(cButtonType, nRows, nCols, 0, False)

            ' A zero cWidth takes the per-button default. A nonzero width is kept as given. An
            ' enum value with no case here leaves cButtonText as Nothing, which joins as an empty
            ' field.
            Select Case cEnum
                Case _ToolButton.InputSpreadsheet
                    cButtonText = StringTable.GetResourceString(131171)
                    If cWidth = 0 Then
                        cWidth = 2908
                    End If
                Case _ToolButton.ChiSquare
                    cButtonText = StringTable.GetResourceString(16538)
                    If cWidth = 0 Then
                        cWidth = 1777
                    End If
                Case _ToolButton.OddsRatio
                    cButtonText = StringTable.GetResourceString(126520)
                    If cWidth = 0 Then
                        cWidth = 1460
                    End If
                Case _ToolButton.Survival
                    cButtonText = StringTable.GetResourceString(165063)
                    If cWidth = 0 Then
                        cWidth = 2146
                    End If
                Case _ToolButton.SDMeans
                    cButtonText = StringTable.GetResourceString(165132)
                    If cWidth = 0 Then
                        cWidth = 1425
                    End If
                Case _ToolButton.StdDev
                    cButtonText = StringTable.GetResourceString(165217)
                    If cWidth = 0 Then
                        cWidth = 1424
                    End If
                Case _ToolButton.OutputSpreadsheet
                    cButtonText = StringTable.GetResourceString(130825)
                    If cWidth = 0 Then
                        cWidth = 3037
                    End If
                Case _ToolButton.Kappa
                    cButtonText = StringTable.GetResourceString(103546)
                    If cWidth = 0 Then
                        cWidth = 3037
                    End If
            End Select

            ' The incremented count becomes field 1, so repeated calls on the same CurrentIndex
            ' yield increasing counts.
            ControlItems(CurrentIndex).UseCount += 1
            nNoOfRows = 10
            ReDim cRows(nNoOfRows)
            cRows(1) = CStr(ControlItems(CurrentIndex).UseCount)
            cRows(2) = CInt(cButtonType).ToString()
            cRows(3) = CStr(CurrentIndex - 1)
            cRows(4) = CStr(nButtonType)
            ' A caller's height overrides the span. With cHeight = 0 and the ChiSquare example
            ' above, field 5 is "615".
            cRows(5) = CStr(If(cHeight = 0, nSpan, cHeight))
            cRows(6) = nButtonWidth.ToString()
            cRows(7) = nButtonHeight.ToString()
            cRows(8) = cWidth.ToString()
            cRows(9) = StringTable.GetResourceString(21503)
            cRows(10) = cButtonText

            ' The separator goes between fields only, so 10 fields give 9 separators. cThisText
            ' starts as Nothing, which VB concatenates as an empty string.
            For nRowIDX = 1 To nNoOfRows
                cThisText += cRows(nRowIDX) & If(nRowIDX < nNoOfRows, StringTable.GetResourceString(86663), "")
            Next
            ' This records ToolButton as the previous kind, which changes the span a following
            ' BuildButtonSpec picks.
            Call UpdatePreviousType(_PanelControlType.ToolButton, PreviousControlKind, FirstItemPending, nRows, IsCompact)

            BuildButtonSpec = cThisText
        End Function

        Function BuildToolButton(cEnum As _ToolButton, cHeight As Integer, cWidth As Integer) As String
            ' A zero width or height passed here still selects the defaults inside
            ' BuildButtonSpec.
            BuildToolButton = BuildButtonSpec(cEnum, cHeight, cWidth, 0, 0)
        End Function
        Function BuildToolButton(cEnum As _ToolButton, cHeight As Integer) As String
            BuildToolButton = BuildButtonSpec(cEnum, cHeight, 0, 0, 0)
        End Function
        Function BuildToolButton(cEnum As _ToolButton) As String
            BuildToolButton = BuildButtonSpec(cEnum, 0, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Returns the _ToolButton (Enumerated Type) associated with the passed _ButtonType (Enumerated Type)
        ''' </summary>
        ''' <param name="cButtonType"> As _ButtonType</param>
        ''' <returns>As _ToolButton</returns>
        Function ToToolButton(cButtonType As _ButtonType) As _ToolButton
            ' Several tool buttons share ButtonTools_24, so this mapping cannot recover which one
            ' was built and always answers OddsRatio for that type. Any other button type leaves
            ' the result at the enum's zero value.
            Select Case cButtonType
                Case _ButtonType.ButtonSpreadSheet_48
                    ToToolButton = _ToolButton.InputSpreadsheet
                Case _ButtonType.ButtonTools_24
                    ToToolButton = _ToolButton.OddsRatio
            End Select
        End Function

        Function BuildPlotButton(cButtonType As _ButtonType, cHeight As Integer, cWidth As Integer, nRows As Integer, _
                                       nCols As Integer, Optional ByVal pNA As Integer = 0) As String
            Dim nButtonWidth, nNoOfRows As Integer
            Dim cThisText As String
            Dim cRows() As String

            Dim nButtonType As Integer = ComputeHeight(cButtonType, nRows, nCols, 0, False)
            Dim nRowIDX As Integer

            ' This width of 60 is used only when cWidth is zero. It is written to field 5, the
            ' slot where BuildButtonSpec writes its height or span.
            nButtonWidth = 60

            If cHeight = 0 Then
                cHeight = 1423
            End If

            ControlItems(CurrentIndex).UseCount += 1
            nNoOfRows = 10
            ReDim cRows(nNoOfRows)
            cRows(1) = CStr(ControlItems(CurrentIndex).UseCount)
            cRows(2) = CInt(cButtonType).ToString()
            cRows(3) = CStr(CurrentIndex - 1)
            cRows(4) = CStr(nButtonType)
            cRows(5) = CStr(If(cWidth = 0, nButtonWidth, cWidth))
            cRows(6) = StringTable.GetResourceString(2701)
            cRows(7) = StringTable.GetResourceString(2701)
            cRows(8) = cHeight.ToString()
            cRows(9) = StringTable.GetResourceString(68451)
            ' Field 10 is empty. With ten fields the output therefore ends in a separator followed
            ' by nothing.
            cRows(10) = ""

            ' Only 3D scatter and group sequence buttons carry an eleventh field holding pNA.
            ' ReDim Preserve keeps fields 1 to 10, and raising nNoOfRows puts a separator after
            ' the empty field 10.
            Select Case cButtonType
                Case _ButtonType.Button3DScatterPlot_61, _ButtonType.ButtonGrpSeq_74
                    nNoOfRows = 11
                    ReDim Preserve cRows(nNoOfRows)
                    cRows(11) = pNA.ToString()
            End Select

            For nRowIDX = 1 To nNoOfRows
                cThisText += cRows(nRowIDX) & If(nRowIDX < nNoOfRows, StringTable.GetResourceString(86663), "")
            Next
            Call UpdatePreviousType(_PanelControlType.PlotButton, PreviousControlKind, FirstItemPending, nRows, IsCompact)

            BuildPlotButton = cThisText

        End Function

        Function BuildPlotButton(cHeight As Integer, cWidth As Integer, nRows As Integer) As String
            ' Arguments pass by position. Nothing given to an Integer parameter is 0, so the nCols
            ' and pNA slots take their defaults.
            BuildPlotButton = BuildPlotButton(_ButtonType.ButtonScatterPlot_46, cHeight, cWidth, nRows, Nothing, Nothing)
        End Function
        Function BuildPlotButton(cHeight As Integer, cWidth As Integer) As String
            ' Here the caller's first argument lands in the width slot and the second in the row
            ' count, while the height slot gets 0 and defaults to 1423.
            BuildPlotButton = BuildPlotButton(_ButtonType.ButtonScatterPlot_46, Nothing, cHeight, cWidth, Nothing, Nothing)
        End Function
        Function BuildPlotButton(cHeight As Integer) As String
            BuildPlotButton = BuildPlotButton(_ButtonType.ButtonScatterPlot_46, Nothing, cHeight, Nothing, Nothing, Nothing)
        End Function
        Function BuildPlotButton() As String
            BuildPlotButton = BuildPlotButton(_ButtonType.ButtonScatterPlot_46, Nothing, Nothing, Nothing, Nothing, Nothing)
        End Function


        Function BuildGroupSequenceButton(cGrpSeqIdx As DesignModel.GroupSequenceIndex, nHt As Integer) As String
            ' The group sequence index converts to Integer for pNA and becomes field 11. nHt goes
            ' into the width slot, field 5.
            BuildGroupSequenceButton = BuildPlotButton(_ButtonType.ButtonGrpSeq_74, Nothing, nHt, Nothing, Nothing, cGrpSeqIdx)
        End Function


        Function BuildScatterPlotGSButton() As String
            ' This button type has no case in the extra-field switch, so its spec keeps ten
            ' fields.
            BuildScatterPlotGSButton = BuildPlotButton(_ButtonType.ButtonScatterPlotGS_50, Nothing, Nothing, Nothing, Nothing, Nothing)
        End Function
        Function BuildScatterPlotGSButton(ByVal cHeight As Integer) As String
            BuildScatterPlotGSButton = BuildPlotButton(_ButtonType.ButtonScatterPlotGS_50, Nothing, cHeight, Nothing, Nothing, Nothing)
        End Function


        Function BuildHistogramButton() As String
            ' A histogram spec keeps ten fields, and with cWidth 0 its width defaults to 60.
            BuildHistogramButton = BuildPlotButton(_ButtonType.ButtonHistogram_47, Nothing, Nothing, Nothing, Nothing, Nothing)
        End Function

        Function BuildHistogramButton(cHeight As Integer) As String
            BuildHistogramButton = BuildPlotButton(_ButtonType.ButtonHistogram_47, Nothing, cHeight, Nothing, Nothing, Nothing)
        End Function


        Function Build3DScatterPlotButton(nPlotType As ChartBuilder.PlotSubTypeKind) As String
            ' The plot sub-type becomes the eleventh field through pNA.
            Build3DScatterPlotButton = BuildPlotButton(_ButtonType.Button3DScatterPlot_61, Nothing, Nothing, Nothing, Nothing, nPlotType)
        End Function
        Function Build3DScatterPlotButton(cHeight As Integer, ByVal nPlotType As ChartBuilder.PlotSubTypeKind) As String
            Build3DScatterPlotButton = BuildPlotButton(_ButtonType.Button3DScatterPlot_61, Nothing, cHeight, Nothing, Nothing, nPlotType)
        End Function


        ''' <summary>
        ''' Unlike the button builders, this never calls UpdatePreviousType, so PreviousControlKind
        ''' is left as it was.
        ''' </summary>
        Function BuildVertSpacer(ByVal cHeight As Integer) As String
            Dim nColNum As Integer = PanelTop
            Dim nRowIDX, nButtonType As Integer
            Dim cThisText As String
            Dim cRows() As String

            nButtonType = ComputeHeight(_ButtonType.VertSpacer_73, 0, cHeight, 0, False)

            ControlItems(CurrentIndex).UseCount += 1
            ReDim cRows(10)
            ' Integers are assigned straight into the String array through implicit conversion.
            ' Field 4 is PanelTop plus one and field 5 is BaseTop.
            cRows(1) = ControlItems(CurrentIndex).UseCount
            cRows(2) = CInt(_ButtonType.VertSpacer_73)
            cRows(3) = CurrentIndex - 1
            cRows(4) = nColNum + 1
            cRows(5) = BaseTop
            cRows(6) = cHeight
            cRows(7) = StringTable.GetResourceString(32292)
            cRows(8) = StringTable.GetResourceString(2675)
            cRows(9) = StringTable.GetResourceString(21503)
            cRows(10) = StringTable.GetResourceString(314482)


            ' The join rule matches the other builders: no separator follows field 10.
            For nRowIDX = 1 To 10
                cThisText += cRows(nRowIDX) & If(nRowIDX >= 10, "", StringTable.GetResourceString(86663))
            Next
            BuildVertSpacer = cThisText

        End Function
        ''' <summary>
        ''' Leading and trailing 86663 separators are stripped before splitting and restored at the
        ''' end. This lets a fragment of a larger list round-trip with its edges intact.
        ''' </summary>
        Function FormatList(cString As String, Optional ByVal cExceptions As String = "") As String
            Dim nPrefixedWith, bSuffixedWith As Boolean
            Dim cBrokenString(0), cBrokenException(0) As String
            Dim bIncludeOption As Boolean
            Dim nNoOfExceptions, nNoOfSections, nSectionIDX, nNoOfItems, nItemIDX, nExceptionIDX As Integer
            Dim cOutputString As String
            Dim cException(0) As String

            If Left(cString, 1) = StringTable.GetResourceString(86663) Then
                cString = Right(cString, cString.Length - 1)
                nPrefixedWith = True
            End If
            If Right(cString, 1) = StringTable.GetResourceString(86663) Then
                cString = Left(cString, cString.Length - 1)
                bSuffixedWith = True
            End If

            ' Each split call returns a count used as the upper bound of a one-based loop over the
            ' filled array.
            nNoOfExceptions = SeriesSpecParser.SplitList(cExceptions, cBrokenException)
            nNoOfSections = SeriesSpecParser.SplitBySeparator(cString, StringTable.GetResourceString(39637), cBrokenString)

            For nSectionIDX = 1 To nNoOfSections

                'Break out the section according to the item separator...
                nNoOfItems = SeriesSpecParser.SplitItems(cBrokenString(nSectionIDX), cException)
                For nItemIDX = 1 To nNoOfItems

                    ' In VB string comparison Nothing equals "", so empty items are skipped and
                    ' emit no item separator of their own.
                    If cException(nItemIDX) <> Nothing Then
                        bIncludeOption = True

                        For nExceptionIDX = 1 To nNoOfExceptions
                            ' Exceptions match by exact string equality. For example, "-3" is
                            ' excluded only by a literal "-3" in cExceptions, not by "3".
                            If cException(nItemIDX) = cBrokenException(nExceptionIDX) Then
                                bIncludeOption = False
                            End If
                        Next

                        ' A numeric item that is not excluded and does not equal resource 2675 is
                        ' rewritten as prefix 168505 plus its absolute value. So "-3" becomes the
                        ' prefix followed by "3". CInt rounds non-integers half to even, so "2.5"
                        ' becomes 2.
                        If bIncludeOption And IsNumeric(cException(nItemIDX)) And cException(nItemIDX) <> StringTable.GetResourceString(2675) Then
                            cOutputString += StringTable.GetResourceString(168505) & Math.Abs(CInt(cException(nItemIDX)))
                        Else
                            cOutputString += cException(nItemIDX)
                        End If

                        ' Items are rejoined with 71756, and sections below with 39637, so the
                        ' output uses these separators whatever item separator the input had.
                        cOutputString += If(nItemIDX < nNoOfItems, StringTable.GetResourceString(71756), "")
                    End If
                Next
                cOutputString += If(nSectionIDX < nNoOfSections, StringTable.GetResourceString(39637), "")

            Next

            If nPrefixedWith Then cOutputString = StringTable.GetResourceString(86663) & cOutputString

            If bSuffixedWith Then cOutputString += StringTable.GetResourceString(86663)

            FormatList = cOutputString


        End Function


    End Structure

    Public Structure IndexBuffer
        Dim Indexes() As Integer

    End Structure

    Public Structure PanelItem
        ''' <summary>
        ''' Incremented by each builder before it writes the value as field 1 of a spec.
        ''' </summary>
        Dim UseCount As Integer
        Dim Position As Integer
        Dim Span As Integer
        Dim Order As Integer
        Dim IsEnabled As Boolean
        Dim IsSelected As Boolean
    End Structure

    Public Enum FieldScope
        Disabled = 0
        Enabled = 1
        ''' <summary>
        ''' AllFields shares the value 0 with Disabled, so comparisons and Select Case cannot tell
        ''' the two apart.
        ''' </summary>
        AllFields = Disabled
    End Enum


End Module
