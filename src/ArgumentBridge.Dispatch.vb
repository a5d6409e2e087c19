' Turns loose titles and field values into the 1-based value and style (or font) arrays that
' WriteSectionRowWide, WriteLabel, WriteField and WriteFieldLine take for the report passed in.
' AppendSectionPrefix writes a section title row and then clears report.FirstSectionTitle, which
' AppendSectionSuffix reads to decide whether a separator string follows its title. The Dispatch
' overloads pack two to eight text/format pairs into arrays whose slot 0 is left unused.
' DispatchIndexed and ForwardStringArguments pick strings from a shared texts array by index and
' route them, each with style 0, to WriteField, Dispatch, InvokeLateMember or ForwardArguments
' according to how many indices are given.
Partial Module ArgumentBridge
    ''' <summary>
    ''' Builds the title as its text plus an optional section part wrapped between two resource
    ''' strings, writes it as one row, then resets the first-title flag. When section is empty the
    ''' title text is used alone, so fullTitle equals the title.
    ''' </summary>
    Public Sub AppendSectionPrefix(ByVal title As [Object], ByVal section As String, ByVal style As Integer, ByRef report As PanelObjects.HeType)
        ' Slot 0 stays unused because the writers receive 1-based arrays; here only slot 1 carries
        ' a value.
        Dim values(1) As [Object]
        values(1) = title
        ' Implicit Object-to-String conversion, so the title must be convertible to String at this
        ' point.
        Dim titleText As String = title

        Dim fullTitle As String
        Dim sectionDot As String
        If section = "" Then
            sectionDot = ""
        Else
            ' Example: section "3" yields the first resource string, then "3", then the second
            ' resource string, and that whole part is appended after the title text.
            sectionDot = StringTable.GetResourceString(71072) + section + StringTable.GetResourceString(39297)
        End If
        fullTitle = titleText + sectionDot

        ' Only in mode 0 does the row's value carry the section part. In any other mode values(1)
        ' keeps the original title object, while fullTitle with the section is still passed as the
        ' second argument.
        If Globals.SectionNumberMode = 0 Then
            values(1) = fullTitle
        End If

        ' The styles array mirrors values: it has the same length and only slot 1 is set.
        Dim styles(1) As Integer
        styles(1) = style
        ' values holds either the plain or the sectioned title depending on the mode. fullTitle
        ' always includes the section part whenever section is non-empty.
        WriteSectionRowWide(values, fullTitle, styles, report)

        ' Resetting the flag after the row is written means a following AppendSectionSuffix call
        ' appends its separator string. The reset is made through the ByRef parameter, so the
        ' caller's report reflects it.
        report.FirstSectionTitle = 0
    End Sub
    ''' <summary>
    ''' Writes a label whose text is the title followed by a separator string only when
    ''' report.FirstSectionTitle is 0, as it is after AppendSectionPrefix has run. The section text
    ''' and style are passed to WriteLabel unchanged.
    ''' </summary>
    Public Sub AppendSectionSuffix(ByVal title As [Object], ByVal section As String, ByVal style As Integer, ByRef report As PanelObjects.HeType)
        Dim titleObject As [Object] = title
        Dim sectionDot As String
        ' Any nonzero flag suppresses the separator; only 0 adds it.
        If report.FirstSectionTitle <> 0 Then
            sectionDot = ""
        Else

            sectionDot = StringTable.GetResourceString(308438)
        End If
        ' The & operator converts the title object to text before joining, so a non-string title
        ' is turned into a string here.
        WriteLabel(titleObject & sectionDot, section, style, report)
    End Sub
    ''' <summary>
    ''' Each Dispatch overload copies its pairs into arrays sized one larger than the pair count,
    ''' leaving index 0 unused, then hands both arrays to WriteFieldLine. The overloads differ only
    ''' in pair count (two to eight) and in whether each value carries a FontEntry or an Integer
    ''' style.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(2) As [Object]
        values(1) = text1
        values(2) = text2
        Dim fonts(2) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        ' The arrays here have length 3: index 0 is left at its default, and indexes 1 and 2 hold
        ' the pair.
        WriteFieldLine(values, fonts, report)
    End Sub
    ''' <summary>
    ''' Integer-style counterpart of the two-pair overload. ForwardStringArguments reaches this
    ''' family because its literal 0 styles are Integers.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(2) As [Object]
        values(1) = text1
        values(2) = text2
        Dim styles(2) As Integer
        styles(1) = style1
        styles(2) = style2
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Three pairs fill slots 1 to 3 of four-element arrays.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(3) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        Dim fonts(3) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        WriteFieldLine(values, fonts, report)
    End Sub
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(3) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        Dim styles(3) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Four pairs fill slots 1 to 4 of five-element arrays; the font and style variants follow the
    ''' same layout.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal text4 As [Object], ByVal font4 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(4) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        Dim fonts(4) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        fonts(4) = font4
        WriteFieldLine(values, fonts, report)
    End Sub
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal text4 As [Object], ByVal style4 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(4) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        Dim styles(4) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        styles(4) = style4
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Five pairs fill slots 1 to 5, with slot 0 left at its default as in every overload here.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal text4 As [Object], ByVal font4 As PanelObjects.FontEntry, ByVal text5 As [Object], ByVal font5 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(5) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        Dim fonts(5) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        fonts(4) = font4
        fonts(5) = font5
        WriteFieldLine(values, fonts, report)
    End Sub
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal text4 As [Object], ByVal style4 As Integer, ByVal text5 As [Object], ByVal style5 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(5) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        Dim styles(5) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        styles(4) = style4
        styles(5) = style5
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Six pairs fill slots 1 to 6 of seven-element arrays.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal text4 As [Object], ByVal font4 As PanelObjects.FontEntry, ByVal text5 As [Object], ByVal font5 As PanelObjects.FontEntry, ByVal text6 As [Object], ByVal font6 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(6) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        Dim fonts(6) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        fonts(4) = font4
        fonts(5) = font5
        fonts(6) = font6
        WriteFieldLine(values, fonts, report)
    End Sub
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal text4 As [Object], ByVal style4 As Integer, ByVal text5 As [Object], ByVal style5 As Integer, ByVal text6 As [Object], ByVal style6 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(6) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        Dim styles(6) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        styles(4) = style4
        styles(5) = style5
        styles(6) = style6
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Seven pairs fill slots 1 to 7 of eight-element arrays.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal text4 As [Object], ByVal font4 As PanelObjects.FontEntry, ByVal text5 As [Object], ByVal font5 As PanelObjects.FontEntry, ByVal text6 As [Object], ByVal font6 As PanelObjects.FontEntry, ByVal text7 As [Object], ByVal font7 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(7) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        values(7) = text7
        Dim fonts(7) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        fonts(4) = font4
        fonts(5) = font5
        fonts(6) = font6
        fonts(7) = font7
        WriteFieldLine(values, fonts, report)
    End Sub
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal text4 As [Object], ByVal style4 As Integer, ByVal text5 As [Object], ByVal style5 As Integer, ByVal text6 As [Object], ByVal style6 As Integer, ByVal text7 As [Object], ByVal style7 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(7) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        values(7) = text7
        Dim styles(7) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        styles(4) = style4
        styles(5) = style5
        styles(6) = style6
        styles(7) = style7
        WriteFieldLine(values, styles, report)
    End Sub
    ''' <summary>
    ''' Eight font pairs, the most any Dispatch overload here takes, fill slots 1 to 8 of
    ''' nine-element arrays.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal font1 As PanelObjects.FontEntry, ByVal text2 As [Object], ByVal font2 As PanelObjects.FontEntry, ByVal text3 As [Object], ByVal font3 As PanelObjects.FontEntry, ByVal text4 As [Object], ByVal font4 As PanelObjects.FontEntry, ByVal text5 As [Object], ByVal font5 As PanelObjects.FontEntry, ByVal text6 As [Object], ByVal font6 As PanelObjects.FontEntry, ByVal text7 As [Object], ByVal font7 As PanelObjects.FontEntry, ByVal text8 As [Object], ByVal font8 As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim values(8) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        values(7) = text7
        values(8) = text8
        Dim fonts(8) As PanelObjects.FontEntry
        fonts(1) = font1
        fonts(2) = font2
        fonts(3) = font3
        fonts(4) = font4
        fonts(5) = font5
        fonts(6) = font6
        fonts(7) = font7
        fonts(8) = font8
        WriteFieldLine(values, fonts, report)
    End Sub
    ''' <summary>
    ''' Converts an index array into the positional call that ForwardStringArguments expects. Only
    ''' counts 1 to 15 are handled, so an empty array or one with more than 15 entries matches no
    ''' Case and writes nothing. Example: indices {2, 0, 7} takes Case 3 and ends as
    ''' Dispatch(texts(2), 0, texts(0), 0, texts(7), 0, report).
    ''' </summary>
    Public Sub DispatchIndexed(ByVal report As PanelObjects.HeType, ByVal texts() As String, ByVal indices() As Integer)


        ' Count here is the LINQ extension on the array and equals its length.
        Select Case indices.Count
            Case 1
                ' indices(0) becomes index1, the one required parameter; every optional index not
                ' supplied keeps its default of -1.
                ForwardStringArguments(report, texts, indices(0))

            Case 2
                ForwardStringArguments(report, texts, indices(0), indices(1))

            Case 3
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2))

            Case 4
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3))

            Case 5
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4))

            Case 6
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5))

            Case 7
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6))

            Case 8
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7))

            Case 9
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8))

            Case 10
                ' From ten indices up the call wraps onto a second line, but the mapping stays one
                ' array element per positional parameter.
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9))

            Case 11
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9), indices(10))

            Case 12
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9), indices(10), indices(11))

            Case 13
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9), indices(10), indices(11), indices(12))

            Case 14
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9), indices(10), indices(11), indices(12), indices(13))

            Case 15
                ForwardStringArguments(report, texts, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8),
                    indices(9), indices(10), indices(11), indices(12), indices(13), indices(14))

        End Select
    End Sub
    ''' <summary>
    ''' Every index used must lie within the bounds of texts. From index2 onward, -1 marks a value
    ''' as absent, so the first -1 fixes how many values are written and any later indices are
    ''' ignored even if valid. For example, indices (4, 6, -1, 9) give a count of 2. A -1 passed as
    ''' index1 is not treated as absent and is used to read texts.
    ''' </summary>
    Public Sub ForwardStringArguments(ByVal report As PanelObjects.HeType, ByVal texts() As String, ByVal index1 As Integer, Optional ByVal index2 As Integer = -1, Optional ByVal index3 As Integer = -1, Optional ByVal index4 As Integer = -1, Optional ByVal index5 As Integer = -1, Optional ByVal index6 As Integer = -1, Optional ByVal index7 As Integer = -1, Optional ByVal index8 As Integer = -1, Optional ByVal index9 As Integer = -1, Optional ByVal index10 As Integer = -1, Optional ByVal index11 As Integer = -1, Optional ByVal index12 As Integer = -1, Optional ByVal index13 As Integer = -1, Optional ByVal index14 As Integer = -1, Optional ByVal index15 As Integer = -1)
        Dim count As Integer
        count = 4
        ' The chain stops at the first optional index left at -1; if none of them is -1, all
        ' fifteen are used.
        If index2 = -1 Then
            count = 1
        ElseIf index3 = -1 Then
            count = 2
        ElseIf index4 = -1 Then
            count = 3
        ElseIf index5 = -1 Then
            count = 4
        ElseIf index6 = -1 Then
            count = 5
        ElseIf index7 = -1 Then

            count = 6

        ElseIf index8 = -1 Then

            count = 7

        ElseIf index9 = -1 Then

            count = 8

        ElseIf index10 = -1 Then

            count = 9

        ElseIf index11 = -1 Then

            count = 10

        ElseIf index12 = -1 Then

            count = 11

        ElseIf index13 = -1 Then

            count = 12

        ElseIf index14 = -1 Then

            count = 13

        ElseIf index15 = -1 Then

            count = 14

        Else

            count = 15

        End If

        ' Every value is written with style 0.
        Select Case count
            Case 1

                ' A single value goes straight to WriteField instead of through a one-slot array.
                WriteField(texts(index1), 0, report)

            Case 2


                ' Literal 0 is an Integer, so the Integer-style Dispatch overloads are chosen for
                ' two to eight values.
                Dispatch(texts(index1), 0, texts(index2), 0, report)

            Case 3


                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, report)

            Case 4


                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, report)

            Case 5


                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, report)

            Case 6


                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, report)

            Case 7

                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, report)

            Case 8

                Dispatch(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, report)

            Case 9

                ' Nine to fourteen values are more than the eight pairs the Dispatch overloads
                ' here accept. They go to InvokeLateMember with the same alternating text/0
                ' argument pattern.
                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, report)

            Case 10

                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, report)

            Case 11

                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, texts(index11), 0, report)

            Case 12
                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, texts(index11), 0, texts(index12), 0, report)

            Case 13
                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, texts(index11), 0, texts(index12), 0, texts(index13), 0, report)

            Case 14
                InvokeLateMember(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, texts(index11), 0, texts(index12), 0, texts(index13), 0, texts(index14), 0, report)

            Case 15
                ' Fifteen values, the most this method accepts, go to ForwardArguments in the same
                ' alternating pattern.
                ForwardArguments(texts(index1), 0, texts(index2), 0, texts(index3), 0, texts(index4), 0, texts(index5), 0, texts(index6), 0, texts(index7),
                    0, texts(index8), 0, texts(index9), 0, texts(index10), 0, texts(index11), 0, texts(index12), 0, texts(index13), 0, texts(index14), 0, texts(index15), 0, report)


        End Select
    End Sub
    ''' <summary>
    ''' Eight-pair Integer-style overload, the target of Case 8 in ForwardStringArguments. Like the
    ''' others, it fills slots 1 to 8 of nine-element arrays before calling WriteFieldLine.
    ''' </summary>
    Public Sub Dispatch(ByVal text1 As [Object], ByVal style1 As Integer, ByVal text2 As [Object], ByVal style2 As Integer, ByVal text3 As [Object], ByVal style3 As Integer, ByVal text4 As [Object], ByVal style4 As Integer, ByVal text5 As [Object], ByVal style5 As Integer, ByVal text6 As [Object], ByVal style6 As Integer, ByVal text7 As [Object], ByVal style7 As Integer, ByVal text8 As [Object], ByVal style8 As Integer, ByVal report As PanelObjects.HeType)
        Dim values(8) As [Object]
        values(1) = text1
        values(2) = text2
        values(3) = text3
        values(4) = text4
        values(5) = text5
        values(6) = text6
        values(7) = text7
        values(8) = text8
        Dim styles(8) As Integer
        styles(1) = style1
        styles(2) = style2
        styles(3) = style3
        styles(4) = style4
        styles(5) = style5
        styles(6) = style6
        styles(7) = style7
        styles(8) = style8
        WriteFieldLine(values, styles, report)
    End Sub
End Module
