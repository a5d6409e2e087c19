' Works out vertical positions for controls stacked on a panel, using a running top coordinate,
' PanelTop, and a record of the last kind of control placed. ComputeHeight maps each button type
' to a control kind with ToControlType and picks a gap from the pair of current and previous
' kinds. It then returns the position and usually moves PanelTop down. UpdatePreviousType records
' the control just placed, and its result feeds the next call's gap choice, so controls must be
' processed in top-to-bottom order. BuildSummary advances the same PanelTop and builds a delimited
' text record for a section. The AddList functions forward list settings to BuildControlString.
Partial Module PanelBuilder

    Partial Public Structure PanelContext
        'main control lines
        'Default spacing values

        Public Function ComputeHeight(ByVal buttonType As Pass2023.Enums._ButtonType, Optional ByVal spaceUsr As Integer = 0, Optional ByVal extraSpace As Integer = 0, Optional ByVal sectionSpace As Integer = 0, Optional ByVal updateType As Boolean = False) As Integer

            ' Gap chosen for this control. It stays 0 when no case below assigns it, for example
            ' for NoSet in compact style or any kind in the old style other than text-type after a
            ' check box or radio button.
            Dim reveresedSpace As Integer
            ' Every button type not listed in ToControlType comes back as NoSet, which in compact
            ' style adds no gap of its own.
            Dim controlType = ToControlType(buttonType)

            ' A non-zero spaceUsr is returned as the position itself and PanelTop is left
            ' untouched. The previous-kind update at the end still runs when updateType is set.
            If spaceUsr <> 0 Then
                'Skip processing if forced
                ComputeHeight = spaceUsr
            Else
                'Handle NEW Panel Type Comspressed Style- Note hide and seek
                If IsCompact Then
                    ' Compact style: the gap depends on both this control's kind and
                    ' PreviousControlKind. The first control of a run (previous NoSet) mostly gets
                    ' a fixed 10.
                    Select Case controlType

                        ' NoSet leaves the gap at 0, so only extraSpace moves PanelTop in the
                        ' increment step below.
                        Case Pass2023.Enums._PanelControlType.NoSet
                        ' A vertical spacer's whole gap is extraSpace. The increment step for
                        ' VertSpacer adds it only once, not twice.
                        Case Pass2023.Enums._PanelControlType.VertSpacer
                            reveresedSpace = extraSpace
                        ' With sectionSpace 0 the section uses the default 50, otherwise exactly
                        ' sectionSpace; for example, sectionSpace 80 gives a gap of 80.
                        Case Pass2023.Enums._PanelControlType.SolveForSection '--------------------------------------------------SOLVE FOR        
                            Dim spaceDefault = 50
                            Dim spaceUsrUsed = If(sectionSpace = 0, spaceDefault, sectionSpace)

                            reveresedSpace = If(sectionSpace = 0, spaceDefault, _
                                                sectionSpace)
                        ' A heading after a plot button leaves much more room than one after other
                        ' controls; for example, with HeadingOffset 5 the gap is 135, against 50
                        ' after a text box or another heading.
                        Case Pass2023.Enums._PanelControlType.Heading
                            ' Only NoSet, SolveForSection and PlotButton have their own gaps here;
                            ' every other previous kind, including Heading, falls to the 45 +
                            ' HeadingOffset default.
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet '--------------------------------------------------no set
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.SolveForSection
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130 + HeadingOffset
                                Case Else
                                    'Old
                                    reveresedSpace = 45 + HeadingOffset
                            End Select
                        ' A sub-heading directly under a heading uses ButtonHeight for its extra
                        ' term, while the other cases use RowSpacing; for example, after a check
                        ' box with RowSpacing 8 the gap is 43.
                        Case Pass2023.Enums._PanelControlType.SubHeading    '--------------------------------------------------Sub-HEading
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet '--------------------------------------------------no set
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 25 + ButtonHeight

                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130 + RowSpacing
                                Case Else
                                    'Old
                                    reveresedSpace = 35 + RowSpacing
                            End Select
                        ' Combo boxes, text boxes and multi-value text boxes share one table, and
                        ' most entries add ColumnWidth to a base of 30 or 35.
                        Case Pass2023.Enums._PanelControlType.ComboBox, _
                            Pass2023.Enums._PanelControlType.TextBox, _
                            Pass2023.Enums._PanelControlType.MultValTextBox '-------------------------------------------------TEXT BOXES
                            ' Example: a text box after another text box with ColumnWidth 10 and
                            ' PanelTop 100 gives a gap of 40, so the control sits at 140 plus
                            ' extraSpace.
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet '--------------------------------------------------no set
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 25 + ButtonHeight

                                Case Pass2023.Enums._PanelControlType.SubHeading
                                    reveresedSpace = 27 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.ComboBox, _
                                    Pass2023.Enums._PanelControlType.TextBox, _
                                    Pass2023.Enums._PanelControlType.MultValTextBox
                                    reveresedSpace = 30 + ColumnWidth
                                Case Pass2023.Enums._PanelControlType.CheckBox
                                    reveresedSpace = 35 + ColumnWidth
                                Case Pass2023.Enums._PanelControlType.RadioButton
                                    reveresedSpace = 30 + ColumnWidth
                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    ' After a title label the gap is a fixed 22, with no width
                                    ' term added.
                                    reveresedSpace = 22
                                Case Pass2023.Enums._PanelControlType.Label
                                    reveresedSpace = 30 + ColumnWidth
                                Case Pass2023.Enums._PanelControlType.ToolButton
                                    reveresedSpace = 12
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130 + ColumnWidth
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Case Else
                                    'Old
                                    reveresedSpace = 30 + ColumnWidth
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            End Select
                        ' Check boxes add CheckBoxOffset in most cases; after headings they use a
                        ' ButtonHeight term instead.
                        Case Pass2023.Enums._PanelControlType.CheckBox '-----------------------------------------------Check Box 
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet '--------------------------------------------------no set
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    ' Math.Min caps the added term at 0. The gap is therefore 23
                                    ' when ButtonHeight is -2 or more, and smaller only for lower
                                    ' ButtonHeight.
                                    reveresedSpace = 23 + Math.Min(0, ButtonHeight + 2)
                                Case Pass2023.Enums._PanelControlType.SubHeading
                                    reveresedSpace = 28 + Math.Min(0, ButtonHeight + 2)
                                Case Pass2023.Enums._PanelControlType.ComboBox, _
                                    Pass2023.Enums._PanelControlType.TextBox, _
                                    Pass2023.Enums._PanelControlType.MultValTextBox
                                    ' FirstItemPending picks the tighter 30 gap for the first
                                    ' check box after a text-type control and is cleared here, so
                                    ' later check boxes in the same run get 33.
                                    If FirstItemPending Then
                                        reveresedSpace = 30 + CheckBoxOffset
                                        FirstItemPending = False

                                    Else
                                        ' Example: with CheckBoxOffset 4, the first check box
                                        ' after a text box gets 34 and each later one in that
                                        ' situation gets 37.
                                        reveresedSpace = 33 + CheckBoxOffset   '2line style
                                    End If


                                Case Pass2023.Enums._PanelControlType.CheckBox
                                    reveresedSpace = 25 + CheckBoxOffset
                                Case Pass2023.Enums._PanelControlType.RadioButton
                                    reveresedSpace = 25 + CheckBoxOffset

                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    reveresedSpace = 22
                                Case Pass2023.Enums._PanelControlType.Label
                                    reveresedSpace = 30 + CheckBoxOffset
                                Case Pass2023.Enums._PanelControlType.ToolButton
                                    reveresedSpace = 12
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 120 + CheckBoxOffset
                                Case Else
                                    'Old
                                    reveresedSpace = 30 + CheckBoxOffset
                            End Select
                        ' Radio buttons follow the same pattern as check boxes but add LabelWidth
                        ' and use ButtonHeight after headings.
                        Case Pass2023.Enums._PanelControlType.RadioButton  '-----------------------------RADIO BUTTONS.
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 25 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.SubHeading
                                    reveresedSpace = 30 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.ComboBox, _
                                    Pass2023.Enums._PanelControlType.TextBox, _
                                    Pass2023.Enums._PanelControlType.MultValTextBox
                                    ' Shares the FirstItemPending flag with check boxes, labels
                                    ' and title labels. Whichever of them comes first after a
                                    ' text-type control consumes the flag.
                                    If FirstItemPending Then
                                        reveresedSpace = 30 + LabelWidth
                                        FirstItemPending = False
                                    Else
                                        reveresedSpace = 33 + LabelWidth   '2line style
                                    End If
                                Case Pass2023.Enums._PanelControlType.CheckBox
                                    reveresedSpace = 25 + LabelWidth
                                Case Pass2023.Enums._PanelControlType.RadioButton
                                    reveresedSpace = 25 + LabelWidth
                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    reveresedSpace = 22
                                Case Pass2023.Enums._PanelControlType.Label
                                    reveresedSpace = 30 + LabelWidth
                                Case Pass2023.Enums._PanelControlType.ToolButton
                                    reveresedSpace = 12
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130 + LabelWidth
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Case Else
                                    'Old
                                    reveresedSpace = 30 + LabelWidth
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            End Select
                        ' Labels add LabelOffset. After a text-type control both flag branches
                        ' give the same 30 gap; the flag is still cleared.
                        Case Pass2023.Enums._PanelControlType.Label '------------------------------------------LABEL
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 25 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.SubHeading
                                    reveresedSpace = 27 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.ComboBox, _
                                    Pass2023.Enums._PanelControlType.TextBox, _
                                    Pass2023.Enums._PanelControlType.MultValTextBox
                                    ' The flag is consumed here even though the gap is identical
                                    ' either way. This changes what a following check box or radio
                                    ' button will get.
                                    If FirstItemPending Then
                                        reveresedSpace = 30 + LabelOffset
                                        FirstItemPending = False
                                    Else
                                        reveresedSpace = 30 + LabelOffset
                                    End If
                                Case Pass2023.Enums._PanelControlType.CheckBox
                                    reveresedSpace = 35 + LabelOffset
                                Case Pass2023.Enums._PanelControlType.RadioButton
                                    reveresedSpace = 35 + LabelOffset
                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    reveresedSpace = 22
                                Case Pass2023.Enums._PanelControlType.Label
                                    reveresedSpace = 30 + LabelOffset
                                Case Pass2023.Enums._PanelControlType.ToolButton
                                    reveresedSpace = 12
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130 + LabelOffset
                                Case Else
                                    reveresedSpace = 35 + LabelOffset

                            End Select
                        ' Title labels mostly use fixed gaps once the previous control is a radio
                        ' button, label, title label, tool or plot button. LabelOffset is added
                        ' only after text-type controls, check boxes and the default case.
                        Case Pass2023.Enums._PanelControlType.Label_Title '------------------------------------------LABEL Top
                            '   2014_0730 New Label_Title
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 25 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.SubHeading
                                    reveresedSpace = 25 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.ComboBox, _
                                    Pass2023.Enums._PanelControlType.TextBox, _
                                    Pass2023.Enums._PanelControlType.MultValTextBox
                                    If FirstItemPending Then
                                        reveresedSpace = 35 + LabelOffset
                                        FirstItemPending = False
                                    Else
                                        reveresedSpace = 35 + LabelOffset
                                    End If
                                Case Pass2023.Enums._PanelControlType.CheckBox
                                    reveresedSpace = 30 + LabelOffset
                                Case Pass2023.Enums._PanelControlType.RadioButton
                                    ' Fixed 40 with no LabelOffset, unlike the check box case just
                                    ' above.
                                    reveresedSpace = 40
                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    reveresedSpace = 15
                                Case Pass2023.Enums._PanelControlType.Label
                                    reveresedSpace = 28

                                Case Pass2023.Enums._PanelControlType.ToolButton
                                    reveresedSpace = 12
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130
                                Case Else
                                    reveresedSpace = 40 + LabelOffset

                            End Select
                        ' Tool buttons get 13 under a heading or sub-heading and 35 after other
                        ' controls. Their position is not added to PanelTop below.
                        Case Pass2023.Enums._PanelControlType.ToolButton
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.NoSet
                                    reveresedSpace = 10
                                Case Pass2023.Enums._PanelControlType.Heading, _
                                    Pass2023.Enums._PanelControlType.SubHeading

                                    reveresedSpace = 13
                                Case Pass2023.Enums._PanelControlType.PlotButton
                                    reveresedSpace = 130
                                Case Else

                                    reveresedSpace = 35
                            End Select
                        ' A plot button has no NoSet case, so a plot button that opens a panel
                        ' falls to the 30 + ButtonWidth default.
                        Case Pass2023.Enums._PanelControlType.PlotButton
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.Heading
                                    reveresedSpace = 30 + ButtonHeight
                                Case Pass2023.Enums._PanelControlType.Label_Title
                                    reveresedSpace = 18
                                Case Else
                                    reveresedSpace = 30 + ButtonWidth
                            End Select
                    End Select

                    ' The second step turns the gap into a result. Most kinds add the gap and
                    ' extraSpace to PanelTop and return the new value; tool buttons and text boxes
                    ' are the exceptions.
                    Select Case controlType
                        Case Pass2023.Enums._PanelControlType.ToolButton
                            ' Returns a position without storing it. Example: PanelTop 200 and a
                            ' tool button under a heading gives 213, and PanelTop stays 200 for
                            ' the next control.
                            ComputeHeight = PanelTop + reveresedSpace + extraSpace 'after tools omit the 5 pixels

                        ' Combo boxes are not in this case; they go through the general increment
                        ' below.
                        Case Pass2023.Enums._PanelControlType.TextBox, Pass2023.Enums._PanelControlType.MultValTextBox
                            PanelTop = PanelTop + reveresedSpace + extraSpace
                            ComputeHeight = PanelTop
                            If sectionSpace <> 0 Then
                                ' The extra section room is added after the result is taken.
                                ' Example: sectionSpace 50 places this text box at PanelTop and
                                ' then pushes PanelTop down by a further 26 for the next control.
                                PanelTop = PanelTop + (sectionSpace - 24) 'uncommon case subtract 24 so text leaves room
                            End If

                        ' extraSpace is left out here because it already is the spacer's gap.
                        Case Pass2023.Enums._PanelControlType.VertSpacer
                            PanelTop = PanelTop + reveresedSpace
                            ComputeHeight = PanelTop


                        ' Example: a sub-heading after a heading with ButtonHeight 20, PanelTop
                        ' 300 and extraSpace 5 moves PanelTop to 350 and returns 350.
                        Case Else
                            'Increment PanelTop by revrsed space
                            PanelTop = PanelTop + reveresedSpace + extraSpace
                            ComputeHeight = PanelTop

                    End Select

                Else 'Old Panel type

                    ' Old style: PanelTop grows by 1 only when a text-type control follows a check
                    ' box or radio button. Every other control reads the current PanelTop
                    ' unchanged.
                    Select Case controlType
                        Case Pass2023.Enums._PanelControlType.ComboBox, Pass2023.Enums._PanelControlType.TextBox, Pass2023.Enums._PanelControlType.MultValTextBox
                            Select Case PreviousControlKind
                                Case Pass2023.Enums._PanelControlType.CheckBox, Pass2023.Enums._PanelControlType.RadioButton
                                    reveresedSpace = 1
                                    PanelTop = PanelTop + reveresedSpace
                                Case Else
                                    reveresedSpace = 0
                            End Select
                    End Select
                    ' extraSpace shifts only the returned value and is not kept in PanelTop, so it
                    ' does not carry to later controls in the old style.
                    ComputeHeight = PanelTop + extraSpace
                End If
            End If
            '------------------------------------------------------------------------------------------------
            If updateType Then
                ' PreviousControlKind and FirstItemPending are fields passed ByRef, so this call
                ' changes this instance's state. Callers that skip updateType must record the
                ' control some other way or the next gap will be based on a stale kind.
                UpdatePreviousType(controlType, PreviousControlKind, FirstItemPending, spaceUsr, IsCompact)
            End If
        End Function

        ''' <summary>
        ''' Decides whether the control just placed becomes the previous kind for later spacing, and
        ''' sets or clears the shared first-item flag (radioButtonFlag). Controls with a forced
        ''' spaceUsr usually do not become the previous kind.
        ''' </summary>
        Public Sub UpdatePreviousType(ByVal controlType As Pass2023.Enums._PanelControlType, ByRef previousType As Pass2023.Enums._PanelControlType, ByRef radioButtonFlag As Boolean, ByVal spaceUsr As Integer, ByVal compactStyle As Boolean)
            ' Starts from the current value, so kinds not handled below (NoSet, VertSpacer,
            ' ToolButton) leave the previous kind as it was.
            Dim newPreviousType = previousType
            Select Case controlType
                Case Pass2023.Enums._PanelControlType.NoSet
                Case Pass2023.Enums._PanelControlType.SolveForSection, _
                    Pass2023.Enums._PanelControlType.Heading, _
                    Pass2023.Enums._PanelControlType.SubHeading
                    ' Headings, sub-headings and section starts always become the previous kind,
                    ' even when spaceUsr is set. They also clear the first-item flag, so the next
                    ' run of items starts fresh.
                    newPreviousType = controlType           'changed on tools not checkboxs,
                    radioButtonFlag = False
                ' Plot buttons always become the previous kind and leave the first-item flag
                ' alone.
                Case Pass2023.Enums._PanelControlType.PlotButton
                    newPreviousType = controlType
                Case Pass2023.Enums._PanelControlType.Label_Title, _
                     Pass2023.Enums._PanelControlType.Label
                    ' Labels are recorded only in compact style with no forced space. In the old
                    ' style a label never becomes the previous kind.
                    If compactStyle And spaceUsr = 0 Then
                        newPreviousType = controlType
                    End If
                'Label should not appear after
                Case Pass2023.Enums._PanelControlType.ComboBox, _
                    Pass2023.Enums._PanelControlType.TextBox, _
                    Pass2023.Enums._PanelControlType.MultValTextBox '--------------------------
                    ' Compact style records the text-type control and leaves the flag unchanged.
                    If compactStyle And spaceUsr = 0 Then
                        newPreviousType = controlType
                        'Hides the label with null entries
                    ElseIf spaceUsr = 0 Then 'this hides the label If val=0
                        ' Old style records a text-type control only when it follows a check box,
                        ' radio button, label or title label. It also sets the flag so that the
                        ' next check box, radio button or label is treated as the first item after
                        ' it.
                        Select Case previousType
                            Case Pass2023.Enums._PanelControlType.CheckBox, _
                                Pass2023.Enums._PanelControlType.RadioButton, _
                                Pass2023.Enums._PanelControlType.Label, _
                                Pass2023.Enums._PanelControlType.Label_Title
                                newPreviousType = controlType
                                radioButtonFlag = True
                        End Select
                    End If
                ' Check boxes and radio buttons are recorded in compact style; in the old style
                ' they replace the previous kind only when that kind is Label.
                Case Pass2023.Enums._PanelControlType.CheckBox, _
                    Pass2023.Enums._PanelControlType.RadioButton
                    'hides the label with IsCompact
                    If compactStyle And spaceUsr = 0 Then
                        newPreviousType = controlType
                    ElseIf spaceUsr = 0 Then 'this hides the label If 0
                        If previousType = Pass2023.Enums._PanelControlType.Label Then
                            newPreviousType = controlType
                        End If
                    End If
                ' A tool button clears the flag but is never recorded as the previous kind, so
                ' spacing after a tool still looks past it to the control before.
                Case Pass2023.Enums._PanelControlType.ToolButton
                    radioButtonFlag = False
            End Select
            ' The single write-back at the end means the previousType tests above all see the
            ' value from before this call.
            previousType = newPreviousType
        End Sub
        ''' <summary>
        ''' Groups the many button types into the smaller set of control kinds that the spacing
        ''' tables use.
        ''' </summary>
        Public Function ToControlType(ByVal buttonType As Pass2023.Enums._ButtonType) As Pass2023.Enums._PanelControlType
            ' Any button type not named below stays NoSet.
            ToControlType = Pass2023.Enums._PanelControlType.NoSet
            Select Case buttonType
                Case Pass2023.Enums._ButtonType.MultiLineTextBox, _
                    Pass2023.Enums._ButtonType.TextBox2, _
                    Pass2023.Enums._ButtonType.TextBoxSingleVar_5, _
                    Pass2023.Enums._ButtonType.Spin_7, _
                    Pass2023.Enums._ButtonType.TextBoxSingleVar_13, _
                    Pass2023.Enums._ButtonType.TextBox_15, _
                    Pass2023.Enums._ButtonType.TextBoxVarsMultiLine_30, _
                    Pass2023.Enums._ButtonType.TextBoxSingleVar_31, _
                    Pass2023.Enums._ButtonType.TextBoxDataBaseName_32, _
                    Pass2023.Enums._ButtonType.TextBoxScro1l_33, _
                Pass2023.Enums._ButtonType.TextBoxSingleVar_49

                    ' All single-line, multi-line, scrolling and spin text inputs are spaced as
                    ' TextBox.
                    ToControlType = Pass2023.Enums._PanelControlType.TextBox
                Case Pass2023.Enums._ButtonType.ComboMultVal_VarSel_N_43, _
                   Pass2023.Enums._ButtonType.ComboMultVal_VarSel_1_44, _
                    Pass2023.Enums._ButtonType.ComboPowerBeta_45, _
                    Pass2023.Enums._ButtonType.ComboMultVal_80, _
                    Pass2023.Enums._ButtonType.ComboMultValKM_83
                    ' Multi-value combo types are spaced as MultValTextBox, which shares its
                    ' spacing table with TextBox and ComboBox.
                    ToControlType = Pass2023.Enums._PanelControlType.MultValTextBox



                Case Pass2023.Enums._ButtonType.ListBox2, _
                     Pass2023.Enums._ButtonType.ComboBox2, _
                     Pass2023.Enums._ButtonType.List_40, _
                     Pass2023.Enums._ButtonType.Combo_41, _
                     Pass2023.Enums._ButtonType.List_42, _
                     Pass2023.Enums._ButtonType.Combo_VarSel_N_81, _
                     Pass2023.Enums._ButtonType.Combo_VarSel_1_82

                    ' List and combo types, including the ListBox2 used by the AddList functions,
                    ' are spaced as ComboBox.
                    ToControlType = Pass2023.Enums._PanelControlType.ComboBox
                Case Pass2023.Enums._ButtonType.HeadingPanel_36
                    ToControlType = Pass2023.Enums._PanelControlType.Heading
                Case Pass2023.Enums._ButtonType.SubHeadingPanel_71
                    ToControlType = Pass2023.Enums._PanelControlType.SubHeading
                Case Pass2023.Enums._ButtonType.SolveForList_70
                    ToControlType = Pass2023.Enums._PanelControlType.SolveForSection
                Case Pass2023.Enums._ButtonType.CheckBox_2
                    ToControlType = Pass2023.Enums._PanelControlType.CheckBox
                Case Pass2023.Enums._ButtonType.Label_6
                    ToControlType = Pass2023.Enums._PanelControlType.Label
                Case Pass2023.Enums._ButtonType.LabelTitle_72 'New label Title 12 points higher spacing
                    ToControlType = Pass2023.Enums._PanelControlType.Label_Title
                Case Pass2023.Enums._ButtonType.RadioButton_25
                    ToControlType = Pass2023.Enums._PanelControlType.RadioButton
                Case Pass2023.Enums._ButtonType.ButtonTools_24, _
                     Pass2023.Enums._ButtonType.ButtonSpreadSheet_48
                    ' Both tool and spreadsheet buttons count as ToolButton, so neither advances
                    ' PanelTop in compact style.
                    ToControlType = Pass2023.Enums._PanelControlType.ToolButton
                Case Pass2023.Enums._ButtonType.ButtonScatterPlot_46, _
                 Pass2023.Enums._ButtonType.ButtonHistogram_47, _
                 Pass2023.Enums._ButtonType.ButtonScatterPlotGS_50, _
                 Pass2023.Enums._ButtonType.ButtonScatterPlot_60, _
                 Pass2023.Enums._ButtonType.Button3DScatterPlot_61, _
                 Pass2023.Enums._ButtonType.ButtonGrpSeq_74
                    'Plot Button 3/1/2023
                    ToControlType = Pass2023.Enums._PanelControlType.PlotButton
                Case Pass2023.Enums._ButtonType.VertSpacer_73
                    ToControlType = Pass2023.Enums._PanelControlType.VertSpacer
            End Select

        End Function
        '====================================================================================================

        Public Sub SetPrimaryBase(ByVal space1 As Integer)
            ' A value of 0 leaves MarginRight unchanged; any other value, negative included,
            ' replaces it.
            MarginRight = If(space1 = 0, MarginRight + 0, space1)
        End Sub

        Public Sub SetSecondaryBase(ByVal space1 As Integer)
            ' A value of 0 keeps the current BaseTop; any other value replaces it.
            BaseTop = If(space1 = 0, BaseTop, space1)
        End Sub

        ''' <summary>
        ''' Moves PanelTop down by the section space and builds a 12-field record joined by a
        ''' separator taken from StringTable. It then records the section as the previous control
        ''' kind. Zero arguments select defaults.
        ''' </summary>
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal boxWidth As Integer, ByVal summaryText As String, ByVal textWidth As String, ByVal offsetText As String, ByVal spaceText As String) As String
            Const spaceDefault As Integer = 50
            ' A zero space value selects the default drop of 50.
            Dim spaceUsrUsed As Integer = If(spaceText = 0, spaceDefault, spaceText)
            ' Pushes the text down by half of any space beyond 50, plus 6. Example: space 80 gives
            ' (30)/2 + 6 = 21; space 50 gives 6. The division yields a Double that VB rounds to
            ' the nearest even integer, so space 51 gives 6.5, which becomes 6.
            Dim labelOffsetGrav As Integer = (spaceUsrUsed - 50) / 2 + 6  '(ans - 50)/2; 50 typical base; if higher b hether drop the text down
            ' PanelTop moves before the record is built and is not passed through ComputeHeight,
            ' so no tool or text-box special case applies here.
            PanelTop = PanelTop + spaceUsrUsed
            Dim summary As String
            Const partCount As Integer = 12
            Dim parts(partCount) As String
            ' Each call adds one to the use count of the current control item; the new count
            ' becomes the first field.
            With ControlItems(CurrentIndex)
                .UseCount = .UseCount + 1
            End With
            parts(1) = ControlItems(CurrentIndex).UseCount
            parts(2) = 70
            ' The third field is one less than CurrentIndex.
            parts(3) = CurrentIndex - 1
            ' An explicit non-zero offset overrides the derived offset.
            parts(4) = (If(offsetText = 0, labelOffsetGrav, offsetText))
            parts(5) = StringTable.GetResourceString(313894)
            parts(6) = spaceUsrUsed 'amount to drop this text below, usually 50 but can be negative
            ' Zero width and box width fall back to 200 and 1022.
            parts(7) = If(textWidth = 0, 200, textWidth)  '200
            parts(8) = If(boxWidth = 0, 1022, boxWidth)  '1022
            parts(9) = firstId.ToString
            parts(10) = secondId.ToString
            parts(11) = StringTable.GetResourceString(308390)
            parts(12) = summaryText
            ' Fields 1 to 12 are joined with the separator between them and none after the last;
            ' element 0 of the array is never used.
            For ind = 1 To partCount
                summary = summary & parts(ind) & If(ind < partCount, StringTable.GetResourceString(86663), "")
            Next
            ' Marks the section as the previous control kind and clears FirstItemPending, so the
            ' next heading or control is spaced as following a section.
            UpdatePreviousType(Pass2023.Enums._PanelControlType.SolveForSection, PreviousControlKind, FirstItemPending, 0, IsCompact)
            Return summary
        End Function
        ''' <summary>
        ''' Short overloads pass 0 for every value they omit, and the full version turns each 0 into
        ''' its default.
        ''' </summary>
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal summaryText As String) As String
            Return BuildSummary(firstId, secondId, 0, summaryText, 0, 0, 0)
        End Function
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal summaryText As String, ByVal textWidth As Integer) As String
            Return BuildSummary(firstId, secondId, 0, summaryText, textWidth, 0, 0)
        End Function

        ''' <summary>
        ''' spaceValue is the only overload input that changes how far PanelTop moves.
        ''' </summary>
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal summaryText As String, ByVal textWidth As Integer, ByVal spaceValue As Integer) As String
            Return BuildSummary(firstId, secondId, 0, summaryText, textWidth, 0, spaceValue)
        End Function
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal boxWidth As Integer, ByVal summaryText As String, ByVal textWidth As Integer) As String
            Return BuildSummary(firstId, secondId, boxWidth, summaryText, textWidth, 0, 0)
        End Function
        Public Function BuildSummary(ByVal firstId As Integer, ByVal secondId As Integer, ByVal boxWidth As Integer, ByVal summaryText As String) As String
            Return BuildSummary(firstId, secondId, boxWidth, summaryText, 0, 0, 0)
        End Function
#Region "Combo 1 items"
        ''' <summary>
        ''' The four AddList functions make the same ListBox2 call with an unbounded Double range.
        ''' They differ only in the default clientid (2331 to 2334). The row count is passed as
        ''' text.
        ''' </summary>
        Public Function AddListItem(ByVal itemText As String, Optional ByVal rowsize As Integer = 5, _
        Optional ByVal width As Integer = 3361, Optional ByVal clientid As Integer = 2331, Optional ByVal labelShift As Integer = 0, _
                                   Optional ByVal usrSpace As Integer = 0, Optional ByVal setSpace As Integer = 0) As String
            '"rowsize" is how many items to show lines high in combo box.
            '6 rows sets the size of the combo to a drop down
            Return BuildControlString(Pass2023.Enums._ButtonType.ListBox2, itemText, rowsize.ToString, _
                                                     width, clientid, "", labelShift, usrSpace, setSpace, 0, 0, 0, _
                                                     Pass2023.Enums._RangeType.Unbounded, Double.MinValue, Double.MaxValue)
        End Function
        ''' <summary>
        ''' Same as AddListItem except the default clientid is 2333.
        ''' </summary>
        Public Function AddListEntry(ByVal itemText As String, Optional ByVal rowsize As Integer = 5, _
        Optional ByVal width As Integer = 3361, Optional ByVal clientid As Integer = 2333, Optional ByVal labelShift As Integer = 0, _
                                  Optional ByVal usrSpace As Integer = 0, Optional ByVal setSpace As Integer = 0) As String
            '"rowsize" is how many items to show lines high in combo box.
            '6 rows sets the size of the combo to a drop down
            Return BuildControlString(Pass2023.Enums._ButtonType.ListBox2, itemText, rowsize.ToString, _
                                                     width, clientid, "", labelShift, usrSpace, setSpace, 0, 0, 0, _
                                                     Pass2023.Enums._RangeType.Unbounded, Double.MinValue, Double.MaxValue)
        End Function
        ''' <summary>
        ''' Same as AddListItem except the default clientid is 2334.
        ''' </summary>
        Public Function AddListValue(ByVal itemText As String, Optional ByVal rowsize As Integer = 5, _
        Optional ByVal width As Integer = 3361, Optional ByVal clientid As Integer = 2334, Optional ByVal labelShift As Integer = 0, _
                                   Optional ByVal usrSpace As Integer = 0, Optional ByVal setSpace As Integer = 0) As String
            '"rowsize" is how many items to show lines high in combo box.
            '6 rows sets the size of the combo to a drop down
            Return BuildControlString(Pass2023.Enums._ButtonType.ListBox2, itemText, rowsize.ToString, _
                                                     width, clientid, "", labelShift, usrSpace, setSpace, 0, 0, 0, _
                                                     Pass2023.Enums._RangeType.Unbounded, Double.MinValue, Double.MaxValue)
        End Function
        ''' <summary>
        ''' Same as AddListItem except the default clientid is 2332.
        ''' </summary>
        Public Function AddListOption(ByVal itemText As String, Optional ByVal rowsize As Integer = 5, _
        Optional ByVal width As Integer = 3361, Optional ByVal clientid As Integer = 2332, Optional ByVal labelShift As Integer = 0, _
                                          Optional ByVal usrSpace As Integer = 0, Optional ByVal setSpace As Integer = 0) As String
            '"rowsize" is how many items to show lines high in combo box.
            '6 rows sets the size of the combo to a drop down
            Return BuildControlString(Pass2023.Enums._ButtonType.ListBox2, itemText, rowsize.ToString, _
                                                     width, clientid, "", labelShift, usrSpace, setSpace, 0, 0, 0, _
                                                     Pass2023.Enums._RangeType.Unbounded, Double.MinValue, Double.MaxValue)
        End Function


#End Region

    End Structure
End Module
