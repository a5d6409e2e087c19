' Holds layout state for building panels: ControlIndexes fills unset control indexes with fixed
' defaults, and PanelContext tracks the current panel, its spacing values and saved cursor
' positions. AddPanel appends a panel entry and resets the cursor fields. It then derives width,
' base and spacing values through SetWidth, SetPrimaryBase and SetSpread. Two single-level save
' slots exist, SaveCursor/RestoreCursor and PushState/PopState, and the second can also save
' OffsetBase and BaseTop through SaveLayout/RestoreLayout. Both growable arrays leave slot 0
' unused, because their counters are incremented before each ReDim Preserve.
Partial Module PanelBuilder

    Partial Structure ControlIndexes

        ''' <summary>
        ''' Replaces each index still at 0 with its fixed default and keeps any nonzero value set
        ''' before the call, so an index cannot be left at 0 on purpose. Being a structure method,
        ''' it changes only the instance it is called on, not a copy returned from elsewhere.
        ''' </summary>
        Sub ApplyDefaults()
            If HeaderLabelIndex = 0 Then
                HeaderLabelIndex = &H50
            End If
            If HeaderValueIndex = 0 Then
                HeaderValueIndex = &H52
            End If
            If TitleIndex = 0 Then
                TitleIndex = &H5A
            End If
            If TitleValueIndex = 0 Then
                TitleValueIndex = &H5B
            End If
            If SubtitleIndex = 0 Then
                SubtitleIndex = &H54
            End If
            If SubtitleValueIndex = 0 Then
                SubtitleValueIndex = &H55
            End If
            If FooterIndex = 0 Then
                FooterIndex = &H5C
            End If
            If FooterValueIndex = 0 Then
                FooterValueIndex = &H5D
            End If
            If NoteIndex = 0 Then
                NoteIndex = &H51
            End If
            If NoteValueIndex = 0 Then
                NoteValueIndex = &H53
            End If
            If ToolbarIndex = 0 Then
                ToolbarIndex = &HF
            End If
            If ToolbarWidthIndex = 0 Then
                ToolbarWidthIndex = &H1B
            End If
            If ActionIndex = 0 Then
                ActionIndex = &H3C
            End If
            If ActionValueIndex = 0 Then
                ActionValueIndex = &H3D
            End If
            If CaptionIndex = 0 Then
                CaptionIndex = &HC
            End If
            If CounterIndex = 0 Then
                CounterIndex = &H32
            End If
            If CounterValueIndex = 0 Then
                CounterValueIndex = &H33
            End If
            If CaptionValueIndex = 0 Then
                CaptionValueIndex = &H38
            End If
            If CaptionSuffixIndex = 0 Then
                CaptionSuffixIndex = &H39
            End If
            If CaptionSuffixValueIndex = 0 Then
                CaptionSuffixValueIndex = &H3A
            End If
            If PageLabelIndex = 0 Then
                PageLabelIndex = &H46
            End If
            If PageLabelValueIndex = 0 Then
                PageLabelValueIndex = &H47
            End If
            If PageTitleIndex = 0 Then
                PageTitleIndex = &H48
            End If
            If PageTitleValueIndex = 0 Then
                PageTitleValueIndex = &H49
            End If
            If PageNoteIndex = 0 Then
                PageNoteIndex = &H4A
            End If
            If PageNoteValueIndex = 0 Then
                PageNoteValueIndex = &H4B
            End If
            If RowOneIndex = 0 Then
                RowOneIndex = &H17
            End If
            If RowTwoIndex = 0 Then
                RowTwoIndex = &H18
            End If
            If RowThreeIndex = 0 Then
                RowThreeIndex = &H3E
            End If
            If RowFourIndex = 0 Then
                RowFourIndex = &H3F
            End If
            If RowFiveIndex = 0 Then
                RowFiveIndex = &H40
            End If
            If ClosePanelIndex = 0 Then
                ClosePanelIndex = &H11
            End If
            If ConfirmIndex = 0 Then
                ConfirmIndex = &H19
            End If
            If ListHeaderIndex = 0 Then
                ListHeaderIndex = &H34
            End If
            If ListItemIndex = 0 Then
                ListItemIndex = &H35
            End If
            If ListFooterIndex = 0 Then
                ListFooterIndex = &H36
            End If
            If ListCountIndex = 0 Then
                ListCountIndex = &H37
            End If
            If DetailHeaderIndex = 0 Then
                DetailHeaderIndex = &H4C
            End If
            If DetailValueIndex = 0 Then
                DetailValueIndex = &H4D
            End If
            If DetailNoteIndex = 0 Then
                DetailNoteIndex = &H4E
            End If
            If DetailNoteValueIndex = 0 Then
                DetailNoteValueIndex = &H4F
            End If
            If DetailFooterIndex = 0 Then
                DetailFooterIndex = &H56
            End If
            If DetailFooterValueIndex = 0 Then
                DetailFooterValueIndex = &H57
            End If
        End Sub

    End Structure

    Partial Structure PanelContext

        ''' <summary>
        ''' Highest used slot in ControlItems; AddPanel increments it before growing the array, so
        ''' the first panel lands in slot 1.
        ''' </summary>
        Dim CurrentIndex As Integer
        ''' <summary>
        ''' Set by AddPanel when a header row is requested and never cleared here, so it stays True
        ''' for every later panel.
        ''' </summary>
        Dim IsCompact2 As Boolean
        Dim PanelTop As Integer
        ''' <summary>
        ''' Used as the save slot for PanelTop by SaveCursor/RestoreCursor, and zeroed by AddPanel.
        ''' </summary>
        Dim PanelWidth As Integer
        ''' <summary>
        ''' Used as the save slot for PanelTop by PushState/PopState.
        ''' </summary>
        Dim PanelHeight As Integer
        Dim BaseTop As Integer 'holds original page for current object
        Dim PreviousControlKind As Pass2023.Enums._PanelControlType
        Dim SecondaryPanelType As Pass2023.Enums._PanelControlType
        Dim TertiaryPanelType As Pass2023.Enums._PanelControlType

        ''' <summary>
        ''' One entry per AddPanel call, holding the first row, last row, column and header flag.
        ''' </summary>
        Dim ControlItems() As PanelBuilder.PanelItem
        Dim OffsetBase As Integer
        Dim GapSize As Integer
        Dim MarginLeft As Integer
        Dim MarginTop As Integer
        Dim MarginRight As Integer
        Dim IsCompact As Boolean
        Dim FirstItemPending As Boolean
        Dim HeadingOffset As Integer
        Dim RowSpacing As Integer
        Dim ColumnWidth As Integer
        Dim CheckBoxOffset As Integer
        Dim LabelWidth As Integer
        Dim LabelOffset As Integer
        Dim ButtonWidth As Integer
        Dim ButtonHeight As Integer
        Dim IsReadOnly As Boolean
        Dim IsEnabled As Boolean
        Dim ExtraSpacing As Integer
        ''' <summary>
        ''' Grown by AddRow; ExtraSpacing counts its used slots starting from 1.
        ''' </summary>
        Dim ExtraRows() As PanelBuilder.IndexBuffer

        ''' <summary>
        ''' Appends the panel entry first, then resets the cursor and save fields so that no state
        ''' from the previous panel carries over. After that it recomputes width, base and spread
        ''' from the new arguments. Calling AddPanel(5, 9, 3, True) stores Span 5, Order 9, Position
        ''' 3, sets IsCompact2, and leaves OffsetBase at 5 and spread values derived from 3.
        ''' </summary>
        Sub AddPanel(a As Integer, b As Integer, d As Integer, e As Boolean) 'a = first, b = last, d = column, e = header
            CurrentIndex = CurrentIndex + 1 'add to member array
            ReDim Preserve ControlItems(CurrentIndex)
            With ControlItems(CurrentIndex)
                .Span = a 'first = row number start
                .Order = b 'last = row number end
                .Position = d '  column
                .IsEnabled = e 'header row
                ' Only ever sets the flag; a later call with e False does not clear it.
                If e = True Then IsCompact2 = True
            End With
            PanelTop = 0 'clear out table nbr when beginning of function
            ' This also discards any value kept by SaveCursor, so RestoreCursor after AddPanel
            ' sets PanelTop to 0.
            PanelWidth = 0 'clear out quicksave
            BaseTop = 0
            'clear out main variables
            GapSize = a 'old last row
            FirstItemPending = False 'units set
            BeginUpdate()
            ' A zero first row leaves OffsetBase at its previous value, as SetWidth ignores 0.
            SetWidth(a)
            SetPrimaryBase(b)
            PreviousControlKind = Pass2023.Enums._PanelControlType.NoSet
            SetSpread(d)
        End Sub

        ''' <summary>
        ''' Column defaults to 0, which SetSpread treats as no selection.
        ''' </summary>
        Sub AddPanel(a As Integer, b As Integer, d As Integer) 'default no header row
            AddPanel(a, b, d, False)
        End Sub

        Sub AddPanel(a As Integer, b As Integer, d As Boolean)
            AddPanel(a, b, 0, d)
        End Sub

        Sub AddPanel(a As Integer, b As Integer)
            AddPanel(a, b, 0, False)
        End Sub

        Sub SetPosition(a As Integer, b As Integer, d As Integer)
            SetSecondaryBase(a)
            SetWidth(b)
            SetPrimaryBase(d)
        End Sub

        Sub SetSize(a As Integer, b As Integer)
            SetWidth(a)
            SetPrimaryBase(b)
        End Sub

        ''' <summary>
        ''' Zero means keep the current value, so callers can pass 0 to leave the width unchanged.
        ''' </summary>
        Sub SetWidth(a As Integer)
            If a <> 0 Then
                OffsetBase = a
            Else
                OffsetBase = OffsetBase
            End If
        End Sub

        'takes positive row select value and converts to proper ending value
        Sub SetSpread(a As Integer)
            ' Forces the value negative, so 3 and -3 give the same result. The parameter is ByVal,
            ' so the caller's variable is not changed. Math.Abs throws OverflowException for
            ' Integer.MinValue.
            a = -1 * Math.Abs(a)
            Select Case a
                Case -1, 0 'in case of no select
                    HeadingOffset = a
                    RowSpacing = a
                    ButtonHeight = 0
                ' Example: 3 becomes -3, giving HeadingOffset -4, RowSpacing -5 and ButtonHeight
                ' -1, while the five fields below become -3.
                Case -2, -3
                    HeadingOffset = a - 1
                    RowSpacing = a - 2 'in case of two or three
                    ButtonHeight = -1
                Case -4
                    HeadingOffset = a - 2
                    RowSpacing = a - 2 'in case of four
                    ButtonHeight = -2
                Case -5
                    HeadingOffset = a - 2
                    RowSpacing = a - 2 'in case of five
                    ButtonHeight = -3
                Case -6, -7
                    HeadingOffset = a - 3
                    RowSpacing = a - 3 'in case of six or seven
                    ButtonHeight = -4
                ' Example: 9 becomes -9, giving HeadingOffset -13, RowSpacing -13 and ButtonHeight
                ' -5.
                Case Else 'eight or more
                    HeadingOffset = a - 4
                    RowSpacing = a - 4
                    ButtonHeight = -5
            End Select
            ' These five fields always take the negated input, whatever the case above.
            ColumnWidth = a
            CheckBoxOffset = a
            LabelWidth = a
            LabelOffset = a
            ButtonWidth = a
        End Sub

        'sets the flag that the table is filled in properly
        Sub BeginUpdate()
            IsCompact = True
        End Sub

        'in case of issue with reading Excel table, this clears the member values
        Sub EndUpdate()
            IsCompact = False
            ' Unlike BeginUpdate, this also clears FirstItemPending.
            FirstItemPending = False
        End Sub

        'quick save of table number
        Sub SaveCursor()
            ' Single slot: a second SaveCursor overwrites the first, so these calls do not nest.
            PanelWidth = PanelTop
            SecondaryPanelType = PreviousControlKind
        End Sub

        Sub RestoreCursor()
            PanelTop = PanelWidth
            PreviousControlKind = SecondaryPanelType
        End Sub

        ''' <summary>
        ''' Uses its own slot, separate from SaveCursor, so one cursor save of each kind can be held
        ''' at once. Passing False skips saving OffsetBase and BaseTop.
        ''' </summary>
        Sub PushState(Optional a As Boolean = True)
            PanelHeight = PanelTop
            TertiaryPanelType = PreviousControlKind
            If a Then SaveLayout()
        End Sub

        Sub PopState(Optional a As Boolean = True)
            PanelTop = PanelHeight
            PreviousControlKind = TertiaryPanelType
            ' With True, this restores whatever SaveLayout stored last, even if the matching
            ' PushState passed False.
            If a Then RestoreLayout()
        End Sub

        'save original file page
        Sub SaveLayout()
            ' MarginLeft and MarginTop act only as save slots here; RestoreLayout copies them
            ' back.
            MarginLeft = OffsetBase
            MarginTop = BaseTop
        End Sub

        'release orginal file page
        Sub RestoreLayout()
            OffsetBase = MarginLeft
            BaseTop = MarginTop
        End Sub

        'add reference array: Row, column
        Sub AddRow(a() As Integer)
            ' Counter goes up before the resize, so the first row lands in slot 1 and slot 0 stays
            ' empty.
            ExtraSpacing = ExtraSpacing + 1 'add to member array
            ReDim Preserve ExtraRows(ExtraSpacing)
            ' Stores the array reference, not a copy, so later changes the caller makes to the
            ' array show up here.
            ExtraRows(ExtraSpacing).Indexes = a
        End Sub

    End Structure

End Module
