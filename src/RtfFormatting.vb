''' <summary>
''' Turns a line-tagged text format into styled RichTextBox content, and wires form controls so that
''' hovering over or focusing one shows indexed help text in a notes box. RenderDocument drives
''' rendering: ParseMarkup groups lines by their leading marker into FormatRun entries,
''' ApplyTagStyle and SetRunFormat give each run a font and paragraph settings, and FindTags and
''' ApplyFormatting restyle inline open/close tag pairs inside each run. AttachHandlers and
''' AttachDefaultHandlers walk a control tree, and the hooked handlers call UpdateHelpText.
''' UpdateHelpText resolves a control's Tag against one of three Globals tables, expands embedded
''' references and renders into the box FindNotesBox finds. The module field lastShownText is shared
''' by these paths: the attach methods clear it, every render path sets it, and UpdateHelpText
''' compares against it to skip redrawing identical text.
''' </summary>
Module RtfFormatting
    ''' <summary>
    ''' Last text handed to RenderDocument by UpdateHelpText or the Append methods. Comparing
    ''' against it lets moving between controls with the same help text leave the box untouched
    ''' instead of clearing and refilling it.
    ''' </summary>
    Private lastShownText As String
    ''' <summary>
    ''' Family for every Font that SetRunFormat builds, read from the string table once when the
    ''' module initialises.
    ''' </summary>
    Private fontName As String = StringTable.GetResourceString(261)
    ''' <summary>
    ''' Default point sizes per StyleKeys value, used by SetRunFormat only when the caller passes no
    ''' FontSize.
    ''' </summary>
    Private headingFontSize As Single = 8.6F
    Private subheadingFontSize As Single = 8.0F
    Private normalFontSize As Single = 8.0F
    Private smallFontSize As Single = 3.0F
    ''' <summary>
    ''' Markers whose colour depends on DocumentState.UseHighlight take the plain colour when it is
    ''' False and the matching Alt colour when it is True.
    ''' </summary>
    Private headingColor As Color = Color.FromArgb(20, 20, 20)
    Private subheadingColor As Color = Color.FromArgb(20, 20, 20)
    Private normalColor As Color = Color.FromArgb(40, 40, 40)
    Private headingColorAlt As Color = Color.FromArgb(60, 60, 60)
    Private subheadingColorAlt As Color = Color.FromArgb(60, 60, 60)
    Private normalColorAlt As Color = Color.FromArgb(75, 75, 75)
    ''' <summary>
    ''' Picks the Globals table that a numeric Tag or reference indexes: Primary reads PanelTexts,
    ''' Tertiary reads LabelTitles and Secondary reads ErrorMessages, in both UpdateHelpText and
    ''' ExpandReferences.
    ''' </summary>
    Friend Enum SourceKind
        Primary = 0
        Secondary = 1
        Tertiary = 2
    End Enum
    ''' <summary>
    ''' Text is the raw tagged input. After ParseMarkup, Runs(1) to Runs(RunCount) hold the styled
    ''' runs and Runs(0) is left empty.
    ''' </summary>
    Friend Structure DocumentState
        Public Text As String
        Public RunCount As Integer
        Public Runs() As FormatRun
        Public PageSize As Size
        Public UseHighlight As Boolean
    End Structure
    ''' <summary>
    ''' Parallel 1-based arrays filled by FindTags, one entry per inline tag pair: the code between
    ''' the delimiters, its length, and the 1-based positions of the open and closing tags in
    ''' FindTags' combined search string.
    ''' </summary>
    Friend Structure TagMatches
        Public Count As Integer
        Public Contents() As String
        Public Lengths() As Integer
        Public StartIndices() As Integer
        Public EndIndices() As Integer
    End Structure
    Friend Enum StyleKeys
        Normal = 0
        Heading = 1
        Subheading = 2
        Small = 3
    End Enum
    ''' <summary>
    ''' One block of consecutive lines sharing a marker, carrying the Font and paragraph settings
    ''' that RenderDocument applies before inserting Text.
    ''' </summary>
    Friend Structure FormatRun
        Public Text As String
        Public Marker As String
        Public Style As StyleKeys
        Public Padding As Integer
        Public Margin As Integer
        Public Font As Font
        Public Color As Color
        Public Alignment As HorizontalAlignment
        Public Indent As Integer
        Public Bullet As Boolean
        Public BulletIndent As Integer
    End Structure
    ''' <summary>
    ''' Keeps one element in Runs so index 0 stays addressable after a reset.
    ''' </summary>
    Friend Sub ResetState(ByRef fmt As DocumentState)
        fmt.Text = ""
        fmt.RunCount = 0
        ReDim fmt.Runs(0)
    End Sub
    ''' <summary>
    ''' Splits fmt.Text into lines and merges consecutive lines with the same upper-cased marker
    ''' into one run, rejoined with the string-table line string. For example, two lines with one
    ''' tag followed by a line with another give RunCount 2, the first run holding both lines. With
    ''' keepMarkers the tag stays in each line, and untagged lines get the default marker prefixed,
    ''' so the output still carries its markers.
    ''' </summary>
    Friend Sub ParseMarkup(ByRef fmt As DocumentState, Optional keepMarkers As Boolean = False)
        Try
            Dim marker As String

            Dim Items() As String
            ReDim Items(0)

            Dim LastData As String = ""

            ' The second substitution maps the string later used to rejoin lines onto the
            ' separator given to SplitItems, so either form of break splits the text.
            fmt.Text = Replace(fmt.Text, StringTable.GetResourceString(304327), StringTable.GetResourceString(172906))
            fmt.Text = Replace(fmt.Text, StringTable.GetResourceString(85143), StringTable.GetResourceString(304332))

            Dim isTag As Boolean
            Dim tagEnd As Integer
            ' SplitItems fills Items from index 1 and returns the count. Runs is sized to the line
            ' count because each line opens at most one run.
            Dim lines As Integer = SeriesSpecParser.SplitItems(fmt.Text, StringTable.GetResourceString(304332), Items)
            ReDim fmt.Runs(lines)

            For L As Integer = 1 To lines
                ' IsTagStart sets tagEnd to the position of the tag's closing delimiter, so
                ' Left(Items(L), tagEnd) is the whole tag including its delimiters. Without
                ' keepMarkers, only the text after the tag goes into the run.
                isTag = IsTagStart(Items(L), tagEnd)
                If isTag Then
                    Select Case SourceKind.Secondary
                        Case Else
                            If tagEnd > 0 Then
                                marker = Left(Items(L), tagEnd)
                                If Not keepMarkers Then Items(L) = Right(Items(L), Len(Items(L)) - tagEnd)
                            End If
                    End Select
                Else
                    ' Untagged lines get this default marker, which ApplyTagStyle styles as
                    ' regular normal text.
                    marker = StringTable.GetResourceString(304335)
                    If keepMarkers Then Items(L) = StringTable.GetResourceString(304335) & Items(L)
                End If
                ' Markers are compared and matched in upper case, so tags differing only in case
                ' share a run and a style.
                marker = UCase(marker)
                ' LastData starts empty, so the first line always opens run 1.
                If LastData = marker Then
                    fmt.Runs(fmt.RunCount).Text = fmt.Runs(fmt.RunCount).Text & StringTable.GetResourceString(85143) & Items(L)
                Else
                    fmt.RunCount += 1
                    fmt.Runs(fmt.RunCount).Text = Items(L)
                    fmt.Runs(fmt.RunCount).Marker = marker
                    ApplyTagStyle(fmt.Runs(fmt.RunCount), marker, fmt.UseHighlight)
                End If
                LastData = marker
            Next L
            ReDim Preserve fmt.Runs(fmt.RunCount)

            For pn As Integer = 1 To fmt.RunCount
                With fmt.Runs(pn)
FirstPos:
                    ' Compares the first or last four characters with a string-table value and, on
                    ' a match, removes two characters. The GoTo label repeats the check until that
                    ' end no longer matches.
                    If Left(.Text, 4) = StringTable.GetResourceString(85305) Then .Text = Right(.Text, Len(.Text) - 2) : GoTo FirstPos
LastPos:
                    If Right(.Text, 4) = StringTable.GetResourceString(85305) Then .Text = Left(.Text, Len(.Text) - 2) : GoTo LastPos
                End With
            Next
        Catch ex As Exception
            ' Any failure while parsing leaves zero runs, so RenderDocument then shows an empty
            ' box rather than half-built runs.
            ResetState(fmt)
        End Try
    End Sub
    ''' <summary>
    ''' Recursively walks Frm's controls. Each leaf with a non-empty Tag gets MouseEnter and Enter
    ''' handlers chosen by Job, and each leaf RichTextBox gets URL detection and the link handler.
    ''' Containers, as judged by IsContainer, are descended into, not hooked.
    ''' </summary>
    Friend Sub AttachHandlers(ByRef Frm As Control, ByVal Job As SourceKind)
        lastShownText = ""
        For Each ctl As Control In Frm.Controls
            If IsContainer(ctl) = False Then
                ' A missing or empty Tag gives length 0, so that control is left unhooked.
                Select Case Len(ctl.Tag)
                    Case 0
                    Case Else
                        ' Handler names do not match the kinds, but each handler passes the same
                        ' SourceKind that chose it. For example, Tertiary hooks OnSecondaryEnter,
                        ' which calls UpdateHelpText with Tertiary.
                        Select Case Job
                            Case SourceKind.Primary
                                AddHandler ctl.MouseEnter, AddressOf OnPrimaryEnter
                                AddHandler ctl.Enter, AddressOf OnPrimaryEnter
                            Case SourceKind.Tertiary
                                AddHandler ctl.MouseEnter, AddressOf OnSecondaryEnter
                                AddHandler ctl.Enter, AddressOf OnSecondaryEnter
                            Case SourceKind.Secondary
                                AddHandler ctl.MouseEnter, AddressOf OnTertiaryEnter
                                AddHandler ctl.Enter, AddressOf OnTertiaryEnter
                        End Select
                End Select
                ' A RichTextBox gets URL detection whether or not it has a Tag.
                If TypeOf ctl Is System.Windows.Forms.RichTextBox Then
                    DirectCast(ctl, System.Windows.Forms.RichTextBox).DetectUrls = True
                    AddHandler DirectCast(ctl, System.Windows.Forms.RichTextBox).LinkClicked, AddressOf OnLinkClicked
                End If
            Else
                ' AddHandler does not check for existing subscriptions, so walking the same form
                ' twice makes every handler run twice per event.
                AttachHandlers(ctl, Job)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same walk as AttachHandlers, but every tagged leaf uses OnLabelEnter, which treats the Tag
    ''' as an ErrorMessages index with an optional form number.
    ''' </summary>
    Friend Sub AttachDefaultHandlers(ByRef Frm As Control)
        lastShownText = ""
        For Each ctl As Control In Frm.Controls
            If IsContainer(ctl) = False Then
                Select Case Len(ctl.Tag)
                    Case 0
                    Case Else
                        AddHandler ctl.MouseEnter, AddressOf OnLabelEnter
                        AddHandler ctl.Enter, AddressOf OnLabelEnter
                End Select
                If TypeOf ctl Is System.Windows.Forms.RichTextBox Then
                    DirectCast(ctl, System.Windows.Forms.RichTextBox).DetectUrls = True
                    AddHandler DirectCast(ctl, System.Windows.Forms.RichTextBox).LinkClicked, AddressOf OnLinkClicked
                End If
            Else
                AttachDefaultHandlers(ctl)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when S has at least three characters, starts with the open delimiter,
    ''' contains a closing delimiter, has a non-empty name between them, and contains no closing tag
    ''' of that name anywhere. The name is read from character 2, so the open delimiter counts as
    ''' one character. A line whose tag also closes later is left to FindTags as inline formatting,
    ''' not treated as a line marker. PosEnd can be non-zero even on a False return, so callers use
    ''' it only after True.
    ''' </summary>
    Public Function IsTagStart(ByVal S As String, ByRef PosEnd As Integer) As Boolean
        PosEnd = 0
        Dim sChar As String
        If S.Length >= 3 Then
            If Left(S, 1) = StringTable.GetResourceString(117104) Then
                Dim closePos As Integer = InStr(S, StringTable.GetResourceString(117107))
                If closePos > 0 Then
                    PosEnd = closePos
                    Dim Item As String = Mid(S, 2, PosEnd - 2)
                    sChar = StringTable.GetResourceString(304342) & Item & StringTable.GetResourceString(117107)
                    If InStr(S, sChar) > 0 Then Return False
                    If Item <> "" Then Return True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' The returned form number is discarded here; only OnLabelEnter uses it.
    ''' </summary>
    Friend Sub OnPrimaryEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim nn As Integer = UpdateHelpText(sender, SourceKind.Primary)
    End Sub
    Friend Sub OnSecondaryEnter(ByVal sender As Object, ByVal e As EventArgs)
        UpdateHelpText(sender, SourceKind.Tertiary)
    End Sub
    Friend Sub OnTertiaryEnter(ByVal sender As Object, ByVal e As EventArgs)
        UpdateHelpText(sender, SourceKind.Secondary)
    End Sub
    ''' <summary>
    ''' A Tag carrying a second number returns it as V, which is written after a prefix into
    ''' lblPanelName. The DirectCast requires the control's form to be a PanelFrm.
    ''' </summary>
    Friend Sub OnLabelEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim V As Integer = UpdateHelpText(sender, SourceKind.Secondary)
        If V > 0 Then DirectCast(DirectCast(sender, Control).FindForm, Pass2023.PanelFrm).lblPanelName.Text = StringTable.GetResourceString(304347) & CStr(V)
    End Sub
    ''' <summary>
    ''' A numeric Text is an index into Globals.ErrorMessages, so "12" renders ErrorMessages(12).
    ''' Any other text, including empty, is rendered as markup.
    ''' </summary>
    Friend Sub LoadContent(ByRef rtbContent As RichTextBox, Optional ByVal Text As String = "")
        Dim qfmtRTB As New DocumentState
        If IsNumeric(Text) Then qfmtRTB.Text = Globals.ErrorMessages(CInt(Text)) Else qfmtRTB.Text = Text
        RenderDocument(rtbContent, qfmtRTB)
    End Sub
    ''' <summary>
    ''' Process.Start hands the link text to the shell, which picks the program that opens it.
    ''' </summary>
    Friend Sub OnLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs)

        System.Diagnostics.Process.Start(e.LinkText)

    End Sub
    ''' <summary>
    ''' Despite the name, this replaces the box content, because RenderDocument clears the box
    ''' first. The string-table prefix gives the message a leading marker, so it is styled by that
    ''' tag. Nothing happens while Globals.Flags.IsEnabled is True.
    ''' </summary>
    Friend Sub AppendText(ByRef rtb As System.Windows.Forms.RichTextBox, ByVal Tglobal As String)
        If Globals.Flags.IsEnabled Then Exit Sub
        Dim qfmtRTB As New DocumentState : With qfmtRTB
            .Text = StringTable.GetResourceString(304364) & Tglobal
            lastShownText = .Text
            RenderDocument(rtb, qfmtRTB)
            DataFileUtils.HandleExpiredTrial()
        End With
    End Sub
    ''' <summary>
    ''' Throttles progress output: it renders when nn is 1 or a multiple of Step1, so with Step1 =
    ''' 50 it renders at nn = 1, 50, 100 and so on. Or does not short-circuit, so Step1 = 0 raises
    ''' DivideByZeroException even when nn is 1.
    ''' </summary>
    Friend Sub AppendTextEvery(ByVal Step1 As Integer, ByVal nn As Integer, ByRef rtb As System.Windows.Forms.RichTextBox, ByVal Tglobal As String)
        If Globals.Flags.IsEnabled Then Exit Sub
        If nn Mod Step1 = 0 Or nn = 1 Then
            Dim qfmtRTB As New DocumentState
            With qfmtRTB
                .Text = StringTable.GetResourceString(304364) & Tglobal
                lastShownText = .Text
                RenderDocument(rtb, qfmtRTB)
                DataFileUtils.HandleExpiredTrial()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Same as AppendText but without the DataFileUtils.HandleExpiredTrial call after rendering.
    ''' </summary>
    Friend Sub AppendRawText(ByRef rtb As System.Windows.Forms.RichTextBox, ByVal Tglobal As String)
        If Globals.Flags.IsEnabled Then Exit Sub
        Dim qfmtRTB As New DocumentState : With qfmtRTB
            .Text = StringTable.GetResourceString(304364) & Tglobal
            lastShownText = .Text
            RenderDocument(rtb, qfmtRTB)
        End With
    End Sub
    ''' <summary>
    ''' Returns the box text unchanged unless it contains a string-table marker. In that case every
    ''' occurrence is removed and whitespace-only lines are dropped, the rest rejoined with the line
    ''' string. While Globals.Flags.IsEnabled is True it returns Nothing, not an empty string.
    ''' </summary>
    Friend Function ExtractLines(ByRef rtb As System.Windows.Forms.RichTextBox) As String
        If Globals.Flags.IsEnabled Then Exit Function
        Dim t As String = rtb.Text
        If InStr(t, StringTable.GetResourceString(304411)) <> 0 Then
            t = Replace(t, StringTable.GetResourceString(304411), "")
            Dim cnt As Integer
            Dim Items() As String
            cnt = SeriesSpecParser.SplitItems(t, StringTable.GetResourceString(85143), Items)
            t = ""
            For nn As Integer = 1 To cnt
                If Trim(Items(nn)) <> "" Then
                    t = t & If(t <> "", StringTable.GetResourceString(85143), "") & Items(nn)
                End If
            Next
        End If
        Return t
    End Function
    ''' <summary>
    ''' Maps an upper-cased marker to style key, colour, font style and optional indent, bullet or
    ''' size. Select Case tests cases in order and the first match wins, and unknown markers fall to
    ''' Case Else, which styles them like the default untagged marker.
    ''' </summary>
    Private Sub ApplyTagStyle(ByRef li As FormatRun, ByVal ListItemSTag As String, ByVal useHighlight As Boolean)
        Dim Tag As String = ListItemSTag
        Select Case Tag
            Case StringTable.GetResourceString(304448)
                SetRunFormat(li, StyleKeys.Heading, If(useHighlight, headingColorAlt, headingColor), FontStyle.Bold)

            Case StringTable.GetResourceString(304455), StringTable.GetResourceString(304464)
                SetRunFormat(li, StyleKeys.Heading, Color.Purple, FontStyle.Bold)

            Case StringTable.GetResourceString(304473)
                SetRunFormat(li, StyleKeys.Heading, Color.Black, FontStyle.Bold)

            Case StringTable.GetResourceString(304482)
                SetRunFormat(li, StyleKeys.Subheading, If(useHighlight, subheadingColorAlt, subheadingColor), FontStyle.Bold)

            Case StringTable.GetResourceString(304489), StringTable.GetResourceString(304498)
                SetRunFormat(li, StyleKeys.Subheading, Color.Purple, FontStyle.Bold)

            Case StringTable.GetResourceString(304507)
                SetRunFormat(li, StyleKeys.Subheading, Color.Black, FontStyle.Bold)

            Case StringTable.GetResourceString(304516)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Bold, Bullet:=True)

            Case StringTable.GetResourceString(304523)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular, Bullet:=True)

            Case StringTable.GetResourceString(304532)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular, Indent:=20, Bullet:=True)

            Case StringTable.GetResourceString(304543)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular, Indent:=11)

            Case StringTable.GetResourceString(304552), StringTable.GetResourceString(304561)
                SetRunFormat(li, StyleKeys.Normal, Color.Green, FontStyle.Regular, Indent:=11)

            Case StringTable.GetResourceString(304570), StringTable.GetResourceString(304579)
                SetRunFormat(li, StyleKeys.Normal, Color.DarkRed, FontStyle.Regular, Indent:=11)

            Case StringTable.GetResourceString(304588)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, Color.DarkBlue), FontStyle.Regular, Indent:=11)

            Case StringTable.GetResourceString(304597), StringTable.GetResourceString(304604)
                SetRunFormat(li, StyleKeys.Normal, Color.Purple, FontStyle.Regular)

            Case StringTable.GetResourceString(304611)
                SetRunFormat(li, StyleKeys.Normal, Color.Red, FontStyle.Regular)

            Case StringTable.GetResourceString(304618)
                SetRunFormat(li, StyleKeys.Normal, Color.Green, FontStyle.Regular)

            Case StringTable.GetResourceString(304625)
                SetRunFormat(li, StyleKeys.Normal, Color.Blue, FontStyle.Regular)

            Case StringTable.GetResourceString(304634)
                SetRunFormat(li, StyleKeys.Normal, Color.Gray, FontStyle.Regular)


            Case StringTable.GetResourceString(304643)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Bold)

            Case StringTable.GetResourceString(304650)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Italic)

            Case StringTable.GetResourceString(304657)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Underline)

            Case StringTable.GetResourceString(304664), StringTable.GetResourceString(304673)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Bold Or FontStyle.Underline)

            Case StringTable.GetResourceString(304682), StringTable.GetResourceString(304691)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Bold Or FontStyle.Italic)

            ' Default marker that ParseMarkup assigns to untagged lines.
            Case StringTable.GetResourceString(304335)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular)


            Case StringTable.GetResourceString(304700)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular, Indent:=5)


            Case StringTable.GetResourceString(304709)
                SetRunFormat(li, StyleKeys.Small, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular)

            ' An explicit FontSize overrides the style's default size in SetRunFormat.
            Case StringTable.GetResourceString(304718)
                SetRunFormat(li, StyleKeys.Heading, If(useHighlight, headingColorAlt, headingColor), FontStyle.Bold, FontSize:=12.0F)

            Case StringTable.GetResourceString(304729)
                SetRunFormat(li, StyleKeys.Normal, Color.Black, FontStyle.Regular, FontSize:=10.0F)


            Case StringTable.GetResourceString(304738)
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular, Indent:=30, FontSize:=10.0F)

            Case Else
                SetRunFormat(li, StyleKeys.Normal, If(useHighlight, normalColorAlt, normalColor), FontStyle.Regular)

        End Select
    End Sub

    ''' <summary>
    ''' Fills all paragraph fields and builds a fresh Font for the run. The size comes from FontSize
    ''' when it is non-zero, otherwise from the style key: a Heading with no FontSize gets 8.6,
    ''' while FontSize:=12.0F gives 12.
    ''' </summary>
    Private Sub SetRunFormat(ByRef Lx As FormatRun, ByVal WLn As StyleKeys, ByVal WColor As Color, ByVal Style As FontStyle, Optional ByVal Alignment As HorizontalAlignment = HorizontalAlignment.Left, Optional ByVal Indent As Integer = 0, Optional ByVal Bullet As Boolean = False, Optional ByVal BulletIndent As Integer = 0, Optional ByVal FontSize As Single = 0.0F)
        Dim FSize As Single
        With Lx
            .Style = WLn
            .Color = WColor
            .Alignment = Alignment
            .Indent = Indent
            .Bullet = Bullet
            .BulletIndent = BulletIndent
            If FontSize = 0.0 Then
                Select Case WLn
                    Case StyleKeys.Heading : FSize = headingFontSize
                    Case StyleKeys.Subheading : FSize = subheadingFontSize
                    Case StyleKeys.Normal : FSize = normalFontSize
                    Case StyleKeys.Small : FSize = smallFontSize
                End Select
            Else
                FSize = FontSize
            End If
            .Font = New Font(fontName, FSize, Style)
        End With
    End Sub
    ''' <summary>
    ''' Resolves the sender's trimmed Tag to text and renders it in the form's notes box, skipping
    ''' the render when the text equals lastShownText. Only for Secondary may the Tag hold two
    ''' items: an index and a form number, which becomes the return value, otherwise 0. For example,
    ''' a Tag holding 7 and 3 renders ErrorMessages(7) and returns 3. A non-numeric Tag is rendered
    ''' literally as markup.
    ''' </summary>
    Private Function UpdateHelpText(ByVal sender As Object, ByVal Job As SourceKind) As Integer
        Dim rtb As New DocumentState
        Dim Items() As String
        Dim nItem As Integer
        Dim SBuddy As String = Trim(CStr(DirectCast(sender, Control).Tag))
        Dim FrmNumber As Integer
        If Job = SourceKind.Secondary Then
            If Len(SBuddy) > 0 Then
                nItem = SeriesSpecParser.SplitItems(SBuddy, StringTable.GetResourceString(117110), Items)
                Select Case nItem
                    Case 0 : SBuddy = ""
                    ' Val reads the leading number, so "12abc" becomes 12 and a non-numeric item
                    ' becomes 0, which then indexes table entry 0.
                    Case 1 : SBuddy = CStr(Val(Items(1)))
                    Case Else
                        SBuddy = CStr(Val(Items(1)))
                        FrmNumber = CInt(Val(Items(2)))
                End Select
            End If
        End If
        If IsNumeric(SBuddy) Then
            Select Case Job
                Case SourceKind.Primary : rtb.Text = Globals.PanelTexts(CInt(SBuddy))
                Case SourceKind.Tertiary : rtb.Text = Globals.LabelTitles(CInt(SBuddy))
                Case SourceKind.Secondary : rtb.Text = Globals.ErrorMessages(CInt(SBuddy))
            End Select
            ' Table text may embed references to other entries of the same table, which are
            ' expanded before rendering.
            ExpandReferences(rtb.Text, Job)
        Else
            rtb.Text = SBuddy
        End If
        If lastShownText <> rtb.Text Then
            lastShownText = rtb.Text
            ' The sender's form must contain a RichTextBox with the string-table name, since
            ' FindNotesBox returns Nothing otherwise.
            Dim rtftb As RichTextBox = FindNotesBox(DirectCast(sender, Control).FindForm)
            RenderDocument(rtftb, rtb)
        End If
        Return FrmNumber
    End Function
    ''' <summary>
    ''' Repeatedly finds the first reference that starts with BeginStr and runs to the next end
    ''' string, and splits its body on a separator; Items(2) must be a numeric index. The exact
    ''' reference text is rebuilt from BeginStr, then Items(2) onward each after the separator, then
    ''' the end string, and every occurrence is replaced with the Job's table entry. The search
    ''' restarts from the beginning, so references inside substituted text are expanded too. A
    ''' reference with fewer than two items or a non-numeric index ends expansion for the rest of
    ''' the text.
    ''' </summary>
    Private Sub ExpandReferences(ByRef rtf As String, ByVal Job As SourceKind)
        Dim PosStart As Integer
        Dim PosEnd As Integer
        Dim CountItem As Integer
        Dim Items() As String
        Dim BeginStr As String = StringTable.GetResourceString(304751)
        PosStart = InStr(rtf, BeginStr)
        ReDim Items(0)

        While PosStart > 0
            PosEnd = InStr(PosStart, rtf, StringTable.GetResourceString(304762))
            Dim linebody As String = Mid(rtf, PosStart + 1, PosEnd - PosStart - 1)
            CountItem = SeriesSpecParser.SplitItems(linebody, StringTable.GetResourceString(71756), Items)
            If CountItem < 2 Then Exit While
            If Not IsNumeric(Items(2)) Then Exit While
            Dim BeginStrVal As String = BeginStr
            For Word As Integer = 2 To CountItem
                BeginStrVal = BeginStrVal & StringTable.GetResourceString(71756) & Items(Word)
            Next
            BeginStrVal &= StringTable.GetResourceString(304762)
            Select Case Job
                Case SourceKind.Primary : rtf = Replace(rtf, BeginStrVal, Globals.PanelTexts(CInt(Items(2))))
                Case SourceKind.Tertiary : rtf = Replace(rtf, BeginStrVal, Globals.LabelTitles(CInt(Items(2))))
                Case SourceKind.Secondary : rtf = Replace(rtf, BeginStrVal, Globals.ErrorMessages(CInt(Items(2))))
            End Select
            PosStart = InStr(rtf, BeginStr)
        End While
    End Sub
    ''' <summary>
    ''' Parses fmt (updating it through ByRef), clears the box, then for each run sets the selection
    ''' formatting at the insertion point before inserting its text, so the text takes that
    ''' formatting. btemp counts characters inserted so far and is the next insertion offset. Runs
    ''' are joined with the line string except after the last one.
    ''' </summary>
    Friend Sub RenderDocument(ByRef rtftb As System.Windows.Forms.RichTextBox, ByRef fmt As DocumentState)
        ParseMarkup(fmt)
        Dim tags As TagMatches
        Dim btemp As Integer = 0
        rtftb.Clear()

        For j As Integer = 1 To fmt.RunCount
            With fmt.Runs(j)
                rtftb.Select(btemp, 0)
                rtftb.SelectionFont = .Font
                rtftb.SelectionColor = .Color
                rtftb.SelectionAlignment = .Alignment
                rtftb.SelectionIndent = .Indent
                rtftb.SelectionBullet = .Bullet
                rtftb.BulletIndent = .BulletIndent
                Dim text As String
                ' Each run is trimmed before insertion, so leading and trailing spaces inside a
                ' run are lost.
                text = Trim(.Text) & If(j < fmt.RunCount, StringTable.GetResourceString(85143), "")
                If text.Length > 0 Then
                    ' FindTags strips inline tag pairs from text before insertion and records
                    ' where they were; ApplyFormatting then restyles those ranges in the inserted
                    ' text.
                    FindTags(text, tags, rtftb)
                    ' With a zero-length selection, SelectedText is empty, so this inserts text at
                    ' btemp.
                    With rtftb : .SelectedText = .SelectedText & text : End With
                    btemp += text.Length
                    ApplyFormatting(tags, .Font, rtftb)
                End If
                ' After a heading, a space and line break in a 3-point font add a small gap before
                ' the next run.
                If .Style = StyleKeys.Heading Then
                    rtftb.Select(btemp, 0)
                    rtftb.SelectionFont = New Font(.Font.FontFamily, 3, FontStyle.Regular)
                    text = Space(1) & StringTable.GetResourceString(85143)
                    rtftb.SelectedText = text
                    btemp += text.Length
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Builds a search string from the current box text, with its delimiters replaced so
    ''' already-rendered text cannot match, followed by the pending segment s, with line strings
    ''' replaced. Each pass takes the first open delimiter and the next closing delimiter, requires
    ''' a matching closing tag somewhere, records the pair, and removes the first occurrence of both
    ''' tags from s. The search string is then rebuilt, so each later pair's indices already reflect
    ''' earlier removals. It stops at the first unmatched tag, or immediately when s is shorter than
    ''' three characters.
    ''' </summary>
    Public Sub FindTags(ByRef s As String, ByRef Rstyle As TagMatches, ByRef rtftb As RichTextBox)
        Dim Code As String
        Dim openPos As Integer
        Dim closePos As Integer
        Dim openTag As String
        Dim closeTag As String
        Dim codeLen As Integer
        Dim textKey As String = rtftb.Text
        textKey = Replace(textKey, StringTable.GetResourceString(117104), StringTable.GetResourceString(172973), 1, -1)
        textKey = Replace(textKey, StringTable.GetResourceString(117107), StringTable.GetResourceString(172973), 1, -1)
        textKey &= s
        codeLen = 0
        textKey = Replace(textKey, StringTable.GetResourceString(85143), StringTable.GetResourceString(71756), 1, -1)
        Rstyle.Count = 0
        ReDim Rstyle.StartIndices(0)
        ReDim Rstyle.EndIndices(0)
        ReDim Rstyle.Contents(0)
        ReDim Rstyle.Lengths(0)
        If s.Length < 3 Then Exit Sub
        While True
            openPos = InStr(textKey, StringTable.GetResourceString(117104))
            If openPos <= 0 Then Exit While
            closePos = InStr(openPos, textKey, StringTable.GetResourceString(117107))
            If closePos <= 0 Then Exit While
            codeLen = closePos - openPos - 1
            Code = Mid(textKey, openPos + 1, codeLen)
            openTag = StringTable.GetResourceString(117104) & Code & StringTable.GetResourceString(117107)
            closeTag = StringTable.GetResourceString(304342) & Code & StringTable.GetResourceString(117107)
            If InStr(textKey, closeTag) = 0 Then Exit While
            Rstyle.Count += 1
            ReDim Preserve Rstyle.StartIndices(Rstyle.Count)
            ReDim Preserve Rstyle.EndIndices(Rstyle.Count)
            ReDim Preserve Rstyle.Contents(Rstyle.Count)
            ReDim Preserve Rstyle.Lengths(Rstyle.Count)
            Rstyle.Contents(Rstyle.Count) = Code
            Rstyle.Lengths(Rstyle.Count) = Code.Length
            Rstyle.StartIndices(Rstyle.Count) = InStr(textKey, openTag)
            Rstyle.EndIndices(Rstyle.Count) = InStr(textKey, closeTag)
            If Rstyle.StartIndices(Rstyle.Count) > 0 And Rstyle.EndIndices(Rstyle.Count) > 0 Then
                s = Replace(s, openTag, "", 1, 1)
                s = Replace(s, closeTag, "", 1, 1)
            End If
            textKey = rtftb.Text
            textKey = Replace(textKey, StringTable.GetResourceString(117104), StringTable.GetResourceString(172973), 1, -1)
            textKey = Replace(textKey, StringTable.GetResourceString(117107), StringTable.GetResourceString(172973), 1, -1)
            textKey &= s
            textKey = Replace(textKey, StringTable.GetResourceString(85143), StringTable.GetResourceString(71756), 1, -1)
        End While
    End Sub
    ''' <summary>
    ''' Selects each recorded range in the box and applies the styles and colour named by the tag
    ''' code. The start is StartIndices - 1, converting to a 0-based offset after the removed open
    ''' tag. The length is the gap between the tags minus the open tag, taken as code length plus
    ''' two delimiter characters. For example, an open tag at 11 with a 1-character code and a
    ''' closing tag at 18 gives start 10 and length 18 - 11 - 3 = 4.
    ''' </summary>
    Public Sub ApplyFormatting(ByRef RStyle As TagMatches, ByRef fontFrom As Font, ByRef rtftb As RichTextBox)
        Dim line As String()
        Dim styleChanged As Boolean
        Dim colorChanged As Boolean
        Dim CountStyle As Integer
        Dim colorStyle As Color
        Dim fontstyleVal As FontStyle = fontFrom.Style
        With rtftb
            If RStyle.Count > 0 Then
                For L As Integer = 1 To RStyle.Count
                    .Select(RStyle.StartIndices(L) - 1,
                            RStyle.EndIndices(L) - RStyle.StartIndices(L) - (RStyle.Lengths(L) + 2))

                    fontstyleVal = fontFrom.Style
                    ' The code may name several words separated by a string-table separator.
                    ' Styles are ORed onto the run's font style, and for colours the last matching
                    ' word wins.
                    CountStyle = SeriesSpecParser.SplitItems(RStyle.Contents(L), StringTable.GetResourceString(39637), line)
                    styleChanged = False
                    colorChanged = False
                    For word As Integer = 1 To CountStyle
                        Select Case UCase(line(word))

                            Case StringTable.GetResourceString(3485)
                                styleChanged = True
                                fontstyleVal = fontstyleVal Or FontStyle.Bold

                            Case StringTable.GetResourceString(65268)
                                styleChanged = True
                                fontstyleVal = fontstyleVal Or FontStyle.Underline

                            Case StringTable.GetResourceString(271094)
                                styleChanged = True
                                fontstyleVal = fontstyleVal Or FontStyle.Italic
                            Case StringTable.GetResourceString(247314)
                                colorChanged = True
                                colorStyle = Color.DarkRed


                            Case StringTable.GetResourceString(304765)
                                colorChanged = True
                                colorStyle = Color.DarkBlue


                            Case StringTable.GetResourceString(124833)
                                colorChanged = True
                                colorStyle = Color.Green

                            Case StringTable.GetResourceString(86682), StringTable.GetResourceString(276842)
                                colorChanged = True
                                colorStyle = Color.Purple

                            Case StringTable.GetResourceString(304770), StringTable.GetResourceString(182964)
                                colorChanged = True
                                colorStyle = Color.DarkRed
                                styleChanged = True
                                fontstyleVal = fontstyleVal Or FontStyle.Bold

                            Case StringTable.GetResourceString(304775), StringTable.GetResourceString(304780)
                                colorChanged = True
                                colorStyle = Color.Purple
                                styleChanged = True
                                fontstyleVal = fontstyleVal Or FontStyle.Bold
                        End Select
                    Next
                    If styleChanged = True Then
                        ' New Font(fontFrom, style) keeps the run's family and size and changes
                        ' only the style; the font and colour are set only when a word actually
                        ' changed them.
                        .SelectionFont = New Font(fontFrom, fontstyleVal)
                    End If

                    If colorChanged = True Then
                        .SelectionColor = colorStyle
                    End If

                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Depth-first search for the first leaf RichTextBox whose Name matches a string-table value,
    ''' checking containers' children in control order. The function name doubles as the recursive
    ''' result, and it returns Nothing when no box matches.
    ''' </summary>
    Private Function FindNotesBox(ByRef Frm As Control) As RichTextBox
        For Each ctl As Control In Frm.Controls

            If IsContainer(ctl) = False Then
                Select Case 1
                    Case Else
                        If TypeOf ctl Is System.Windows.Forms.RichTextBox Then
                            If ctl.Name = StringTable.GetResourceString(10593) Then
                                Return DirectCast(ctl, RichTextBox)
                            End If
                        End If
                End Select
            Else
                FindNotesBox = FindNotesBox(ctl)
                If FindNotesBox IsNot Nothing Then Return FindNotesBox
            End If
        Next
    End Function
    ''' <summary>
    ''' Any control with children is a container except NumericUpDown. Its children are internal
    ''' parts of the control, so it is treated as a leaf and hooked itself.
    ''' </summary>
    Public Function IsContainer(ByVal ctrl As Control) As Boolean
        If ctrl.HasChildren Then
            If TypeOf ctrl Is System.Windows.Forms.NumericUpDown Then Return False Else Return True
        Else
            Return False
        End If
    End Function
End Module
