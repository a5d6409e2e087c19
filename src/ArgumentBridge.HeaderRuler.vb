' Writes the header block at the top of a report page. It can emit leading blank lines, then a
' header line holding a prefix, header text and the page number, then edition-dependent notices,
' report notes and the page title. Last come up to five composed title lines plus a continuation
' subtitle, set on a two-stop ruler. BuildHeaderRuler drives all output, and AddTitleLine formats
' one string and hands it to AppendTopTitle. The two share state through Globals: font size is
' swapped and restored around header and note output, page counters in Options2 and
' ContinuationState advance, and TitleDone and Margin are set once the title is written.
Partial Module ArgumentBridge

    Public Sub BuildHeaderRuler(ByRef header As PanelObjects.HeType, Optional l2 As Int32 = 0)
        Dim sItems(0) As String
        Dim iItemCount As Int32
        Dim FirstTitle As Int32 = 0
        Dim sLine As String
        ' l1 acts as the switch for the whole title block: nothing below is written unless it ends
        ' up as 1, either from NeedsPageBreak or from the first-title case that follows.
        Dim l1 As Int32 = NeedsPageBreak(Globals.Options2.TitleLines, l2)
        Dim cRulerInit As PanelObjects.RulerType
        Dim lLastTop As Int32, i As Int32

        ' On the first top title with no break signalled, TopBlankLines empty lines are written
        ' and the title is forced; with TopBlankLines at 0 the loop writes nothing but the title
        ' still runs.
        If (header.FirstTopTitle = 1) And (l1 = 0) Then
            For i = 1 To Globals.Options2.TopBlankLines
                WriteEmptyLine(header)
            Next
            l1 = 1
        End If

        ' Ruler arrays hold indices 0 to 20 for SetRulerTabs to fill.
        ReDim cRulerInit.TabPositions(20)
        ReDim cRulerInit.Style(20)
        Dim sRight As String
        Dim NumberOfPrintLines As Int32
        Dim bHasHeader As Boolean

        '====================================================================================
        'Do top title - if applicable.
        '====================================================================================
        If l1 = 1 Then
            ' A positive LayoutTertiary makes LayoutPrimary -1 before BreakPageIfNeeded is asked
            ' to act.
            If Globals.Options2.LayoutTertiary > 0 Then
                Globals.Options2.LayoutPrimary = -1
                BreakPageIfNeeded(header)
            End If
            ' Both counters advance together so either can supply the page number below; for
            ' example, with Count 0 and LayoutSecondary 3 it becomes 4 and sLine is "4".
            Globals.Options2.LayoutSecondary = Globals.Options2.LayoutSecondary + 1
            Globals.ContinuationState.LayoutSecondary = Globals.ContinuationState.LayoutSecondary + 1

            Dim Line() As Object
            Dim LineHold(,) As String
            Dim LineA() As String
            Dim dWidth As Double
            Dim sLeft As String
            Dim iSavedSize As Int32
            Dim sNote As String, sRange As String
            Dim iSavedSize2 As Int32, iNote As Int32, iSavedSize3 As Int32, iNote2 As Int32, cnt As Int32

            ApplyTextStyles(header, 0, 0)
            dWidth = GetColumnWidth()
            SetRulerTabs(cRulerInit, 1, 0.5, dWidth, 0, 1)
            ApplyTabStops(cRulerInit, header)
            If Globals.ContinuationState.Count = 0 Then
                sLine = CStr(Globals.Options2.LayoutSecondary)
            Else
                sLine = CStr(Globals.ContinuationState.LayoutSecondary)
            End If

            sLeft = ""
            sRight = ""
            ' bHasHeader becomes True if any of the prefix, header text or page number is present,
            ' and decides below whether a header line is dispatched.
            If Globals.ShowPrefix <> 0 Then
                sLeft = Globals.ReportPrefix & StringTable.GetResourceString(307319) & Globals.LicenseStatus.ReportSuffix
                bHasHeader = True
            End If
            If Globals.ShowHeaderText <> 0 Then
                sRight = Globals.HeaderText
                bHasHeader = True
            End If
            ' This is a bitwise And, so it is nonzero only when both values share a set bit: 1 And
            ' 1 gives 1, but 1 And 2 gives 0. The separator is inserted only when header text is
            ' already in sRight.
            If (Globals.ShowPageNumbers And Globals.PageNumbering) <> 0 Then
                sRight = sRight & If(sRight <> "", StringTable.GetResourceString(307326), "") & sLine
                bHasHeader = True
            End If

            If bHasHeader Then
                ' Font size is switched to HeaderFontSize just for Dispatch and then restored;
                ' TextColor is cleared and left cleared.
                iSavedSize = Globals.FontSize
                Globals.FontSize = Globals.HeaderFontSize
                Globals.TextColor = Nothing
                Dispatch(sLeft, 0, sRight, 0, header)
                Globals.FontSize = iSavedSize
                WriteField("", 0, header)
            Else
                ' With no header line, TopBlankLines is zeroed in Options2 itself, so later
                ' first-title calls write no leading blank lines.
                Globals.Options2.TopBlankLines = 0
                WriteField("", 0, header)
            End If

            ApplyTextStyles(header, 1, 1)
            ' lLastTop records LayoutTertiary before notices and titles so the final spacing check
            ' can see whether it moved.
            lLastTop = Globals.Options2.LayoutTertiary

            If Not Globals.LicenseStatus.SuppressNotice Then
                ' Primary and Secondary write the same opening notice lines; Secondary adds an
                ' optional range note before the closing line. Any other edition writes no notice,
                ' though the blank line after the Select is still written.
                Select Case KeyValidator.GetEdition(Globals.ProcedureNumber)
                    Case KeyValidator.Edition.Primary
                        sNote = StringTable.GetResourceString(307339)
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307575)
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307767)
                        WriteSpacedField(sNote, 0, header)
                        sNote = ""
                        WriteSpacedField(sNote, 0, header)
                        ' The expiration value is an OLE Automation date turned into a short date
                        ' in the current culture.
                        sNote = StringTable.GetResourceString(307810) & CStr(Globals.LicenseStatus.DaysLeft) & StringTable.GetResourceString(307831) & Date.FromOADate(Globals.LicenseStatus.ExpirationDate).ToShortDateString() & StringTable.GetResourceString(307926)
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307931)
                        WriteSpacedField(sNote, 0, header)
                    Case KeyValidator.Edition.Secondary
                        sNote = StringTable.GetResourceString(307339)
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307575)
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307767)
                        WriteSpacedField(sNote, 0, header)
                        sNote = ""
                        WriteSpacedField(sNote, 0, header)
                        sNote = StringTable.GetResourceString(307810) & CStr(Globals.LicenseStatus.DaysLeft) & StringTable.GetResourceString(307831) & Date.FromOADate(Globals.LicenseStatus.ExpirationDate).ToShortDateString() & StringTable.GetResourceString(307926)
                        WriteSpacedField(sNote, 0, header)
                        If Globals.ShowRangeNote Then
                            sRange = ""
                            ' Only the two listed groups of range types pick a label; any other
                            ' type leaves sRange empty in the note.
                            Select Case Globals.RangeType
                                Case Pass2023.Enums._RangeType.Alpha, Pass2023.Enums._RangeType.Alpha_LTE1
                                    sRange = StringTable.GetResourceString(308193)
                                Case Pass2023.Enums._RangeType.CL, Pass2023.Enums._RangeType.CL_GT0_LT100_Large
                                    sRange = StringTable.GetResourceString(308206)
                            End Select
                            ' The blank line and range note are written only while output is not
                            ' suppressed.
                            If Not Globals.Flags.SuppressOutput Then
                                WriteEmptyLine(header)
                                sNote = StringTable.GetResourceString(308249) & sRange & StringTable.GetResourceString(308342) & CStr(Globals.RangeValue) & StringTable.GetResourceString(87409)
                                WriteSpacedField(sNote, 0, header)
                            End If
                        End If
                        sNote = StringTable.GetResourceString(307931)
                        WriteSpacedField(sNote, 0, header)
                End Select
                WriteEmptyLine(header)
            End If

            ' The title comes from Procedures only with output on and a nonzero ProcedureNumber;
            ' otherwise whatever PageTitle.Title already holds is used.
            If Not Globals.Flags.SuppressOutput And Not (Globals.ProcedureNumber = 0) Then
                header.PageTitle.Title = Globals.Procedures(Globals.ProcedureNumber).Title
            End If

            ' The two branches differ only in the TitleType passed to AddTitleLine: True when
            ' TitleMode is 1, False otherwise.
            If Globals.TitleMode = 1 Then
                If Len(Globals.ReportNotes) > 0 Then
                    iSavedSize2 = Globals.FontSize
                    Globals.FontSize = Globals.NoteFontSize
                    Globals.TextColor = Nothing
                    ' SplitItems fills sItems and returns the count, and the loop reads indices 1
                    ' to that count. Each note is trimmed and sent without a star, while the page
                    ' title itself is sent with one.
                    iItemCount = SeriesSpecParser.SplitItems(Globals.ReportNotes, StringTable.GetResourceString(167442), sItems)
                    For iNote = 1 To iItemCount
                        AddTitleLine(True, sItems(iNote).Trim(), 0, header, False)
                    Next
                    Globals.FontSize = iSavedSize2
                    WriteEmptyLine(header)
                End If
                AddTitleLine(True, header.PageTitle.Title, 0, header, True)
            Else
                If Len(Globals.ReportNotes) > 0 Then
                    iSavedSize3 = Globals.FontSize
                    Globals.FontSize = Globals.NoteFontSize
                    Globals.TextColor = Nothing
                    iItemCount = SeriesSpecParser.SplitItems(Globals.ReportNotes, StringTable.GetResourceString(167442), sItems)
                    For iNote2 = 1 To iItemCount
                        AddTitleLine(False, sItems(iNote2).Trim(), 0, header, False)
                    Next
                    Globals.FontSize = iSavedSize3
                    WriteEmptyLine(header)
                End If
                AddTitleLine(False, header.PageTitle.Title, 0, header, True)
            End If

            ApplyTextStyles(header, 0, 0)
            ' The title lines use a two-stop ruler at 0.5 and 1.75.
            SetRulerTabs(cRulerInit, 2, 0.5, 1.75, 0, 0)
            ApplyTabStops(cRulerInit, header)

            ' Slots 1 to 5 take the composed title lines and slot 6 the subtitle; index 0 stays
            ' unused.
            ReDim Line(10)
            ReDim LineHold(10, 1)
            ReDim LineA(10)

            If header.PageTitle.Line1a > "" Or header.PageTitle.Line1b > "" Then
                NumberOfPrintLines = NumberOfPrintLines + 1
                If header.PageTitle.Bold1 <> 0 Then
                    LineHold(NumberOfPrintLines, 1) = StringTable.GetResourceString(308381)
                End If
                Line(NumberOfPrintLines) = header.PageTitle.Line1a
                If header.PageTitle.Line1b > "" Then
                    Line(NumberOfPrintLines) &= StringTable.GetResourceString(102516) & header.PageTitle.Line1b
                End If
            End If
            If header.PageTitle.Line2a > "" Or header.PageTitle.Line2b > "" Then
                NumberOfPrintLines = NumberOfPrintLines + 1
                If header.PageTitle.Bold2 <> 0 Then
                    LineHold(NumberOfPrintLines, 1) = StringTable.GetResourceString(308381)
                End If
                Line(NumberOfPrintLines) = header.PageTitle.Line2a
                If header.PageTitle.Line2b > "" Then
                    Line(NumberOfPrintLines) &= StringTable.GetResourceString(102516) & header.PageTitle.Line2b
                End If
            End If
            If header.PageTitle.Line3a > "" Or header.PageTitle.Line3b > "" Then
                NumberOfPrintLines = NumberOfPrintLines + 1
                If header.PageTitle.Bold3 <> 0 Then
                    LineHold(NumberOfPrintLines, 1) = StringTable.GetResourceString(308381)
                End If
                Line(NumberOfPrintLines) = header.PageTitle.Line3a
                If header.PageTitle.Line3b > "" Then
                    Line(NumberOfPrintLines) &= StringTable.GetResourceString(102516) & header.PageTitle.Line3b
                End If
            End If
            If header.PageTitle.Line4a > "" Or header.PageTitle.Line4b > "" Then
                NumberOfPrintLines = NumberOfPrintLines + 1
                If header.PageTitle.Bold4 <> 0 Then
                    LineHold(NumberOfPrintLines, 1) = StringTable.GetResourceString(308381)
                End If
                Line(NumberOfPrintLines) = header.PageTitle.Line4a
                If header.PageTitle.Line4b > "" Then
                    Line(NumberOfPrintLines) &= StringTable.GetResourceString(102516) & header.PageTitle.Line4b
                End If
            End If
            If header.PageTitle.Line5a > "" Or header.PageTitle.Line5b > "" Then
                NumberOfPrintLines = NumberOfPrintLines + 1
                If header.PageTitle.Bold5 <> 0 Then
                    LineHold(NumberOfPrintLines, 1) = StringTable.GetResourceString(308381)
                End If
                Line(NumberOfPrintLines) = header.PageTitle.Line5a
                If header.PageTitle.Line5b > "" Then
                    Line(NumberOfPrintLines) &= StringTable.GetResourceString(102516) & header.PageTitle.Line5b
                End If
            End If

            ' A continuation subtitle is appended as the last line and is never marked bold.
            If Globals.ContinuationState.Count > 0 Then
                If Len(Globals.ContinuationState.Subtitle) > 0 Then
                    NumberOfPrintLines = NumberOfPrintLines + 1
                    Line(NumberOfPrintLines) = Globals.ContinuationState.Subtitle
                End If
            End If

            ' Arrays shrink to the number of composed lines; with none, only index 0 remains and
            ' nothing is printed.
            ReDim Preserve Line(NumberOfPrintLines)
            ReDim Preserve LineA(NumberOfPrintLines)
            DropoutTables.ResizeStringArray(NumberOfPrintLines, 1, LineHold)

            If NumberOfPrintLines > 0 Then
                ' FirstTitle is a local set to 0 on each call, so a blank line always precedes the
                ' title lines.
                If FirstTitle = 0 Then
                    WriteEmptyLine(header)
                End If
                FirstTitle = 1

                Dim TitleUnderlineLength As Double = MeasureMaxTextWidth(Line, 0.5F, Nothing, MatrixPrinter.ReportLayout.Left, False, cRulerInit)

                ' BuildTableRows receives the ruler, so tab stops are applied again after it
                ' returns.
                BuildTableRows(Line, NumberOfPrintLines, Line, LineHold, cRulerInit, LineA, 0, False, System.Drawing.FontStyle.Regular)
                ApplyTabStops(cRulerInit, header)

                ' Each line picks its style from the marker stored for it: bold-style arguments
                ' when marked, plain otherwise.
                For cnt = 1 To NumberOfPrintLines
                    If LineHold(cnt, 1) = StringTable.GetResourceString(308381) Then
                        ApplyTextStyles(header, 1, 1)
                    Else
                        ApplyTextStyles(header, 0, 0)
                    End If
                    WriteField(Line(cnt), 0, header)
                Next cnt
            End If

            ' An extra blank line is written only when LayoutTertiary has not grown past the value
            ' saved before the notices.
            If lLastTop <= Globals.Options2.LayoutTertiary Then
                WriteField("", 0, header)
            End If

            ' The header's own TitleRuler is restored for following output, and Margin takes the
            ' current LayoutTertiary.
            ApplyTabStops(header.TitleRuler, header)
            Globals.Options2.TitleDone = True
            Globals.Options2.Margin = Globals.Options2.LayoutTertiary
        End If

        ' Cleared whether or not the title block ran, so the blank-line prefix applies only while
        ' the flag was still set.
        header.FirstTopTitle = 0
    End Sub

    ''' <summary>
    ''' Formats sText with FormatValue and appends a fixed suffix before AppendTopTitle gets it with
    ''' code 13. l2 is narrowed with CInt, which throws OverflowException for values outside the
    ''' Int32 range.
    ''' </summary>
    Public Sub AddTitleLine(ByVal TitleType As Boolean, ByVal sText As String, ByVal l2 As Int64, ByVal h As PanelObjects.HeType, Optional ByVal DisplayStar As Boolean = True)
        Dim sTxt As String
        sTxt = FormatValue(sText, CInt(l2)) & StringTable.GetResourceString(154864)
        AppendTopTitle(TitleType, 13, sTxt, h, DisplayStar)
    End Sub

End Module
