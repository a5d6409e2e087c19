' Writes report lines into the secondary output form's text control: a top title, panel combo
' values as subheadings or rows, and lines made by joining formatted values. The line writers
' share one pattern: values are read from index 1 to the upper bound, index 0 is ignored, each
' value but the last is followed by resource string 102516, and the last by resource string
' 154864. The style comes either from per-value entries or from HeType and the global font
' settings. The methods coordinate through shared globals, chiefly Options2.CurrentLineNo,
' Options2.LayoutTertiary and SelectionBackColor. AppendTopTitle resets CurrentLineNo to 0, and
' the section row writers read it to choose between a section break and a blank line.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports TXTextControl
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Color


Partial Module ArgumentBridge

    ''' <summary>
    ''' Writes ParaText bold in the top title colour at the selection, then returns alignment to
    ''' left. When IsSetTarget is set and HeType.FirstTopTitle is 1, it also registers a document
    ''' target, adds a navigation tree node and records the target name. It finishes by adding
    ''' LayoutPara's total to LayoutTertiary and resetting CurrentLineNo to 0, so the next section
    ''' row starts with a section break.
    ''' </summary>
    Public Sub AppendTopTitle(ByVal IsCenterAlign As Boolean, ByVal PIndex As Long, ByVal ParaText As String, ByVal HeType As PanelObjects.HeType, Optional ByVal IsSetTarget As Boolean = True)

        Dim tmImg As New TXTextControl.Image()
        Dim CurrentDate As Date
        CurrentDate = Date.Now

        With Globals.SecondaryOutputForm.textControl1
            .Selection.Bold = (True)

            Globals.BoldFlag = 1
            .Selection.ForeColor = System.Drawing.Color.FromArgb(Globals.defTopTitleTextColor)
            Globals.SelectionBackColor = System.Drawing.Color.FromArgb(Globals.defTextColor)

            If IsCenterAlign = True Then
                .Selection.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center
                ' The right indent is the twip conversion of column width plus left margin minus
                ' right margin (margins divided by 100), less the column width scaled by 1440 per
                ' inch.
                .Selection.ParagraphFormat.RightIndent = CInt(MatrixPrinter.InchesToTwips(GetColumnWidth() + .PageMargins.Left / 100 - .PageMargins.Right / 100) - GetColumnWidth() * 1440)
            Else
                .Selection.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Left
            End If


            ' When title text is disabled the selection is emptied, but the layout call below
            ' still measures ParaText, so LayoutTertiary advances either way.
            If Globals.TitleTextEnabled <> 0 Then
                .Selection.Text = ParaText
            Else
                .Selection.Text = ""
            End If

            ' Resets alignment and indent after the insert so text written later is left aligned
            ' with no right indent.
            .Selection.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Left
            .Selection.ParagraphFormat.RightIndent = 0

            Debug.Print("Len='" & ParaText.Trim & "'")
            Dim strPara = ParaText.Trim
            Dim strSearch = Microsoft.VisualBasic.Right(strPara, 7)

            If IsSetTarget = True And HeType.FirstTopTitle = 1 Then
                ' The target name joins "i", the trimmed text and the current date and time, so
                ' the same title written at different times gets a different name.
                Dim tf As New TXTextControl.DocumentTarget("i" & strPara & CurrentDate)
                tf.Name = strPara
                ' The input position is stepped back one character so the target is added inside
                ' the just-written title. It is then restored so later writing continues after the
                ' title.
                Dim TextPos As Integer = .InputPosition.TextPosition
                Dim iPos As TXTextControl.InputPosition = _
                        New TXTextControl.InputPosition( _
                        TextPos - 1)
                .InputPosition = iPos
                .DocumentTargets.Add(tf)
                Dim ip2 As TXTextControl.InputPosition = _
                        New TXTextControl.InputPosition( _
                        TextPos)
                .InputPosition = ip2

                ' The node shows the title and stores the target name in Name and the target start
                ' position in Tag.
                Dim tnTable As New TreeNode()
                tnTable.Text = tf.Name
                tnTable.Name = tf.TargetName
                tnTable.Tag = tf.Start
                Globals.SecondaryOutputForm.drawer().Nodes.Add(tnTable)

                ' Grows the array by exactly one slot per target. ReDim Preserve with the old
                ' Length as the new upper bound adds one element, and the name goes into that last
                ' slot.
                If Globals.SecondaryOutputForm.PreviousTargets Is Nothing Then
                    ReDim Globals.SecondaryOutputForm.PreviousTargets(0)
                    Globals.SecondaryOutputForm.PreviousTargets(0) = tf.TargetName
                Else
                    ReDim Preserve Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length)
                    Globals.SecondaryOutputForm.PreviousTargets(Globals.SecondaryOutputForm.PreviousTargets.Length - 1) = tf.TargetName
                End If

            End If

            Dim ConverTotal As Integer

            ' LayoutPara is called in bold with resource string 71756 and fills ConverTotal, which
            ' is accumulated into LayoutTertiary below.
            Dim parasString(0) As String
            Call LayoutPara(ParaText, ConverTotal, parasString, 0, System.Drawing.FontStyle.Bold, StringTable.GetResourceString(71756), 0)

            Globals.Options2.LayoutTertiary = Globals.Options2.LayoutTertiary + ConverTotal
            Globals.Options2.CurrentLineNo = 0

        End With


    End Sub

    ''' <summary>
    ''' Scans PanelObjs from index 1 for the first entry whose caption equals resource string
    ''' 308390. It writes that entry's selected combo text as a level 3 subheading under that
    ''' caption, optionally list-prefixed, and stops. No match writes nothing. Any exception is
    ''' caught and kept only in a local, so the caller sees no failure.
    ''' </summary>
    Public Sub WritePanelValue(ByVal PanelObjs() As PanelObjects.PanelObjType, ByRef HeType As PanelObjects.HeType, Optional ByVal AddPrefix As Boolean = True, Optional ByVal Suffix As String = "")
        Dim UpperIndex As Integer
        Dim Caption As String
        Dim Index As Integer
        Dim LastError As Exception
        Try
            UpperIndex = PanelObjs.GetUpperBound(0)
            Caption = StringTable.GetResourceString(308390)
            For Index = 1 To UpperIndex
                If PanelObjs(Index).LblCaption = Caption Then
                    AddFirstSubheading(Caption, If(AddPrefix, AddListPrefix(GetComboItemText(PanelObjs(Index), Suffix)), GetComboItemText(PanelObjs(Index), Suffix)), HeType, 3)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            LastError = ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes ValueText directly under the same caption and subheading level, without searching
    ''' panel objects; exceptions are likewise swallowed.
    ''' </summary>
    Public Sub WritePanelValue(ByVal ValueText As String, ByRef HeType As PanelObjects.HeType, Optional ByVal AddPrefix As Boolean = True)
        Try
            Dim Caption As String = StringTable.GetResourceString(308390)
            AddFirstSubheading(Caption, If(AddPrefix, AddListPrefix(ValueText), ValueText), HeType, 3)
        Catch ex As Exception
            Dim LastError As Exception = ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds a prefix only when ReportEnabled is 1. The prefix wraps the current ListNumber between
    ''' resource strings 308411 and 117107. ListNumber is read, not incremented, and ItemText is not
    ''' changed despite ByRef.
    ''' </summary>
    Public Function AddListPrefix(ByRef ItemText As String) As String
        Dim Prefix As String = ""
        If Globals.ReportEnabled = 1 Then
            Prefix = StringTable.GetResourceString(308411) & CStr(Globals.ListNumber) & StringTable.GetResourceString(117107)
        End If
        Return Prefix & ItemText
    End Function

    ''' <summary>
    ''' Uses the same caption search as WritePanelValue, but writes the first match as a row
    ''' labelled with resource string 128742 through AddRow instead of a subheading.
    ''' </summary>
    Public Sub WriteComboEntry(ByVal PanelObjs() As PanelObjects.PanelObjType, ByRef HeType As PanelObjects.HeType, Optional ByVal Suffix As String = "")
        Dim UpperIndex, Index As Integer
        Dim LastError As Exception
        Try
            UpperIndex = PanelObjs.GetUpperBound(0)
            For Index = 1 To UpperIndex
                If PanelObjs(Index).LblCaption = StringTable.GetResourceString(308390) Then
                    AddRow(StringTable.GetResourceString(128742), GetComboItemText(PanelObjs(Index), Suffix), HeType, "", 0)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            LastError = ex
        End Try
    End Sub

    ''' <summary>
    ''' Splits the panel's combo list on resource string 86663 and picks the item after the
    ''' zero-based selection in Values2(0). For example, selection 2 with 5 items returns Items(3).
    ''' The suffix is joined with resource string 71756 only when it is not empty. An empty list or
    ''' a selection beyond the count returns Nothing.
    ''' </summary>
    Public Function GetComboItemText(ByVal PanelObj As PanelObjects.PanelObjType, Optional ByVal Suffix As String = "") As String
        Dim Items(0) As String
        Dim Result As String
        Dim ItemCount As Integer = SeriesSpecParser.SplitItems(Globals.ComboLists(PanelObj.ComboList), StringTable.GetResourceString(86663), Items)
        If ItemCount > 0 And PanelObj.Values2(0) + 1 <= ItemCount Then
            Return Items(CInt(PanelObj.Values2(0) + 1)) & If(Suffix <> "", StringTable.GetResourceString(71756) & Suffix, "")
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Each value is formatted and appended separately with its own style entry, so styles can
    ''' change within one line. With an upper bound of 0 the loop is skipped and only Values(0) is
    ''' written with the terminator.
    ''' </summary>
    Public Sub WriteFieldLine(ByVal Values() As Object, ByVal Styles() As PanelObjects.FontEntry, ByVal HeType As PanelObjects.HeType)
        Dim UpperIndex As Integer
        Dim Separator As String = StringTable.GetResourceString(102516)
        UpperIndex = Values.GetUpperBound(0)
        Dim LineText As String
        For Index As Integer = 1 To UpperIndex - 1
            LineText = FormatValue(Values(Index), Styles(Index)) & Separator
            AppendFormattedText(LineText, Styles(Index), True)
        Next
        LineText = FormatValue(Values(UpperIndex), Styles(UpperIndex)) & StringTable.GetResourceString(154864)
        AppendFormattedText(LineText, Styles(UpperIndex), True)
    End Sub

    ''' <summary>
    ''' Builds the whole line first and appends it once in a single style. HeType.Color is used
    ''' unless it is Nothing, in which case the default text colour applies.
    ''' </summary>
    Public Sub WriteFieldLine(ByVal Values() As Object, ByVal Widths() As Integer, ByVal HeType As PanelObjects.HeType)
        Dim UpperIndex As Integer
        Dim Style As PanelObjects.FontEntry
        Style.FontInfo.Bold = HeType.Bold
        Style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        Style.FontInfo.Size = Globals.FontSettings.Font.Size
        Dim LineText As String
        Style.Color = If(Not HeType.Color = Nothing, HeType.Color, System.Drawing.Color.FromArgb(Globals.defTextColor))
        UpperIndex = Values.GetUpperBound(0)
        For Index As Integer = 1 To UpperIndex - 1
            LineText = LineText & FormatValue(Values(Index), Widths(Index)) & StringTable.GetResourceString(102516)
        Next
        LineText = LineText & FormatValue(Values(UpperIndex), Widths(UpperIndex)) & StringTable.GetResourceString(154864)
        AppendFormattedText(LineText, Style, True)
    End Sub

    ''' <summary>
    ''' Same joining as the width-based WriteFieldLine, but the colour is always red whatever
    ''' HeType.Color holds.
    ''' </summary>
    Public Sub WriteRedFieldLine(ByVal Values() As Object, ByVal Widths() As Integer, ByVal HeType As PanelObjects.HeType)
        Dim UpperIndex As Integer
        Dim Style As PanelObjects.FontEntry
        Style.FontInfo.Bold = HeType.Bold
        Style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        Style.FontInfo.Size = Globals.FontSettings.Font.Size
        Style.Color = System.Drawing.Color.Red
        UpperIndex = Values.GetUpperBound(0)
        Dim LineText As String
        For Index As Integer = 1 To UpperIndex - 1
            LineText = LineText & FormatValue(Values(Index), Widths(Index)) & StringTable.GetResourceString(102516)
        Next
        LineText = LineText & FormatValue(Values(UpperIndex), Widths(UpperIndex)) & StringTable.GetResourceString(154864)
        AppendFormattedText(LineText, Style, True)
    End Sub

    ''' <summary>
    ''' For the first section title, unless breaks are suppressed, the current line number decides
    ''' the lead-in: 0 writes a section break, 1 writes an empty line, and any other value writes
    ''' nothing.
    ''' </summary>
    Public Sub WriteSectionRow(ByVal Values() As Object, ByVal Title As String, ByVal Widths() As Integer, ByVal HeType As PanelObjects.HeType)
        If HeType.FirstSectionTitle = 1 And Not Globals.Options2.SuppressSectionBreak Then
            If Globals.Options2.CurrentLineNo = 0 Then
                DesignModel.WriteSectionBreak(HeType)
            ElseIf Globals.Options2.CurrentLineNo = 1 Then
                WriteEmptyLine(HeType)
            End If
        End If
        Dim UpperIndex As Integer
        Dim Style As PanelObjects.FontEntry
        Style.FontInfo.Bold = HeType.Bold
        Style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        Style.FontInfo.Size = Globals.FontSettings.Font.Size
        ' Clears the background colour so the row is not shaded by a colour left from earlier
        ' output.
        Globals.SelectionBackColor = Nothing
        Dim LineText As String
        ' Minor section titles default to the text colour and other titles to the section title
        ' colour. A non-Nothing HeType.Color overrides both.
        If HeType.IsMinorSectionTitle <> 0 Then
            Style.Color = If(HeType.Color = Nothing, System.Drawing.Color.FromArgb(Globals.defTextColor), HeType.Color)
        Else
            Style.Color = If(HeType.Color = Nothing, System.Drawing.Color.FromArgb(Globals.defSectionTitleColor), HeType.Color)
        End If
        UpperIndex = Values.GetUpperBound(0)
        For Index As Integer = 1 To UpperIndex - 1
            LineText = LineText & FormatValue(Values(Index), Widths(Index)) & StringTable.GetResourceString(102516)
        Next
        LineText = LineText & FormatValue(Values(UpperIndex), Widths(UpperIndex)) & StringTable.GetResourceString(154864)
        ' An empty Title makes the row text double as its own title.
        If Title = "" Then
            AppendSectionTitle(LineText, LineText, Style, HeType)
        Else
            AppendSectionTitle(LineText, Title, Style, HeType)
        End If
    End Sub

    ''' <summary>
    ''' Shares the lead-in and line joining of WriteSectionRow, but always defaults to the section
    ''' title colour and writes through AppendTitledSection with 13 as its first argument.
    ''' </summary>
    Public Sub WriteSectionRowWide(ByVal Values() As Object, ByVal Title As String, ByVal Widths() As Integer, ByVal HeType As PanelObjects.HeType)
        If HeType.FirstSectionTitle = 1 And Not Globals.Options2.SuppressSectionBreak Then
            If Globals.Options2.CurrentLineNo = 0 Then
                DesignModel.WriteSectionBreak(HeType)
            ElseIf Globals.Options2.CurrentLineNo = 1 Then
                WriteEmptyLine(HeType)
            End If
        End If
        Dim UpperIndex As Integer
        Dim Style As PanelObjects.FontEntry
        Style.FontInfo.Bold = HeType.Bold
        Style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        Style.FontInfo.Size = Globals.FontSettings.Font.Size
        Globals.SelectionBackColor = Nothing
        Dim LineText As String
        Style.Color = If(HeType.Color = Nothing, System.Drawing.Color.FromArgb(Globals.defSectionTitleColor), HeType.Color)
        UpperIndex = Values.GetUpperBound(0)
        For Index As Integer = 1 To UpperIndex - 1
            LineText = LineText & FormatValue(Values(Index), Widths(Index)) & StringTable.GetResourceString(102516)
        Next
        LineText = LineText & FormatValue(Values(UpperIndex), Widths(UpperIndex)) & StringTable.GetResourceString(154864)
        If Title = "" Then
            AppendTitledSection(13, LineText, LineText, Style, HeType)
        Else
            AppendTitledSection(13, LineText, Title, Style, HeType)
        End If
    End Sub

    ''' <summary>
    ''' Builds the line like the other width-based writers and hands it to AppendSimpleText instead
    ''' of a section or field append.
    ''' </summary>
    Public Sub WriteFooterLine(ByVal Values() As Object, ByVal Widths() As Integer, ByVal HeType As PanelObjects.HeType)
        Dim UpperIndex As Integer
        Dim Style As PanelObjects.FontEntry
        Style.FontInfo.Bold = HeType.Bold
        Style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        Style.FontInfo.Size = Globals.FontSettings.Font.Size
        Dim LineText As String
        Style.Color = If(Not HeType.Color = Nothing, HeType.Color, System.Drawing.Color.FromArgb(Globals.defTextColor))
        UpperIndex = Values.GetUpperBound(0)
        For Index As Integer = 1 To UpperIndex - 1
            LineText = LineText & FormatValue(Values(Index), Widths(Index)) & StringTable.GetResourceString(102516)
        Next
        LineText = LineText & FormatValue(Values(UpperIndex), Widths(UpperIndex)) & StringTable.GetResourceString(154864)
        AppendSimpleText(13, LineText, Style)
    End Sub

    Public Sub WriteDoubleEmptyLine(ByVal HeType As PanelObjects.HeType)
        WriteEmptyLine(HeType)
        WriteEmptyLine(HeType)
    End Sub

    ''' <summary>
    ''' A two-element array puts an empty string of width 0 at index 1. Index 0 is ignored, so the
    ''' output is the formatted empty value plus the terminator.
    ''' </summary>
    Public Sub WriteEmptyLine(ByVal HeType As PanelObjects.HeType)
        Dim Values(1) As Object
        Dim Widths(1) As Integer
        Values(1) = ""
        Widths(1) = 0
        WriteFieldLine(Values, Widths, HeType)
    End Sub

    ''' <summary>
    ''' Writes seven pieces, each through its own WriteNewLineColor call with that spec's colour and
    ''' bold flag; only the seventh ends with the terminator instead of the separator. CInt rounds
    ''' the width to even at .5, so an amount of 12.5 gives a width of 12 and 13.5 gives 14.
    ''' </summary>
    Public Sub WriteKeyValueRows(ByVal Text1 As String, ByVal Spec1 As ColumnSpec, ByVal Text2 As String, ByVal Spec2 As ColumnSpec, ByVal Text3 As String, ByVal Spec3 As ColumnSpec, ByVal Text4 As String, ByVal Spec4 As ColumnSpec, ByVal Text5 As String, ByVal Spec5 As ColumnSpec, ByVal Text6 As String, ByVal Spec6 As ColumnSpec, ByVal Text7 As String, ByVal Spec7 As ColumnSpec)
        Dim LineText As String = FormatValue(Text1, CInt(Spec1.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec1.Color, Spec1.Bold)
        LineText = FormatValue(Text2, CInt(Spec2.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec2.Color, Spec2.Bold)
        LineText = FormatValue(Text3, CInt(Spec3.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec3.Color, Spec3.Bold)
        LineText = FormatValue(Text4, CInt(Spec4.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec4.Color, Spec4.Bold)
        LineText = FormatValue(Text5, CInt(Spec5.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec5.Color, Spec5.Bold)
        LineText = FormatValue(Text6, CInt(Spec6.Amount)) & StringTable.GetResourceString(102516)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec6.Color, Spec6.Bold)
        LineText = FormatValue(Text7, CInt(Spec7.Amount)) & StringTable.GetResourceString(154864)
        Globals.SecondaryOutputForm.WriteNewLineColor(13, LineText, Spec7.Color, Spec7.Bold)
    End Sub

End Module
