Imports Pass2023.Enums

Partial Module PanelBuilder

    Partial Public Structure PanelContext

        ''' <summary>
        ''' Composes one control line read back by ParsePanelRecord. Every line starts with the
        ''' item ordinal, type, page, top, left edge, height, label width and box width, help tag
        ''' and default value (fields 1 to 9). List and range types go on with the list number,
        ''' caption, child definition and range options; type 45 puts its caption in 12 and 13
        ''' after the marker in 11; text types carry the caption and definition in 10 and 11. A zero left, box width or label width takes BaseTop,
        ''' MarginRight or OffsetBase.
        ''' </summary>
        Public Function BuildControlString(ByVal buttonType As _ButtonType, ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal definition As String, ByVal boxWidth As Integer, ByVal left As Integer, ByVal labelWidth As Integer, ByVal forcedTop As Integer, ByVal extraSpace As Integer, ByVal sectionSpace As Integer, ByVal rangeType As _RangeType, ByVal minValue As Double, ByVal maxValue As Double) As String
            Dim top As Integer = ComputeHeight(buttonType, forcedTop, extraSpace, sectionSpace, False)
            ControlItems(CurrentIndex).UseCount += 1
            Dim f As New List(Of String) From {
                CStr(ControlItems(CurrentIndex).UseCount), CStr(CInt(buttonType)), CStr(CurrentIndex - 1), CStr(top),
                FormatNumberWithSeparator(If(left <> 0, left, BaseTop), 0), "0",
                FormatNumberWithSeparator(If(labelWidth <> 0, labelWidth, OffsetBase), If(boxWidth <> 0, boxWidth, MarginRight)),
                CStr(helpId), value}
            Dim sep As String = StringTable.GetResourceString(71756)
            If minValue = Double.MinValue AndAlso maxValue = Double.MaxValue Then GetRangeLimits(rangeType, minValue, maxValue)
            Dim options As String = CStr(CInt(rangeType)) & sep & minValue.ToString("R", Globalization.CultureInfo.InvariantCulture) & sep & maxValue.ToString("R", Globalization.CultureInfo.InvariantCulture)
            Select Case CInt(buttonType)
                Case 45
                    f.AddRange({CStr(listId), StringTable.GetResourceString(311967), caption, caption, definition, options})
                Case 0, 2, 3, 5, 8 To 12, 15, 30 To 33, 49
                    f.AddRange({caption, definition})
                Case 6, 24, 46 To 48, 50, 60, 61, 72 To 74
                    f.Add(caption)
                Case Else
                    f.AddRange({CStr(listId), caption, definition, options})
            End Select
            UpdatePreviousType(ToControlType(buttonType), PreviousControlKind, FirstItemPending, forcedTop, IsCompact)
            Return String.Join(StringTable.GetResourceString(86663), f)
        End Function

        ''' <summary>BuildControl's name for BuildControlString.</summary>
        Public Function ComposeControlSpec(ByVal buttonType As _ButtonType, ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal definition As String, ByVal boxWidth As Integer, ByVal left As Integer, ByVal labelWidth As Integer, ByVal forcedTop As Integer, ByVal extraSpace As Integer, ByVal sectionSpace As Integer, ByVal rangeType As _RangeType, ByVal minValue As Double, ByVal maxValue As Double) As String
            Return BuildControlString(buttonType, caption, value, listId, helpId, definition, boxWidth, left, labelWidth, forcedTop, extraSpace, sectionSpace, rangeType, minValue, maxValue)
        End Function

        ''' <summary>A list or combo box; value is the default text or list index.</summary>
        Private Function ControlSpec(ByVal buttonType As _ButtonType, ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal definition As String, ByVal boxWidth As Integer, ByVal left As Integer, ByVal labelWidth As Integer, Optional ByVal forcedTop As Integer = 0, Optional ByVal extraSpace As Integer = 0, Optional ByVal sectionSpace As Integer = 0) As String
            Return BuildControlString(buttonType, caption, value, listId, helpId, definition, boxWidth, left, labelWidth, forcedTop, extraSpace, sectionSpace, _RangeType.Unbounded, Double.MinValue, Double.MaxValue)
        End Function

        ''' <summary>A multi-value entry box checked against rangeType.</summary>
        Private Function RangeSpec(ByVal rangeType As _RangeType, ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal definition As String, ByVal boxWidth As Integer, ByVal left As Integer, ByVal labelWidth As Integer) As String
            Return BuildControlString(_ButtonType.ComboMultVal_80, caption, value, listId, helpId, definition, boxWidth, left, labelWidth, 0, 0, 0, rangeType, Double.MinValue, Double.MaxValue)
        End Function

        ''' <summary>
        ''' A keyed multi-value box (type 83): the caption travels as key, index and caption joined
        ''' by the list separator, as BuildIndexedItem writes it.
        ''' </summary>
        Private Function KeyedSpec(ByVal rangeType As _RangeType, ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal key As String, ByVal index As Integer) As String
            Dim sep As String = StringTable.GetResourceString(260764)
            Return BuildControlString(_ButtonType.ComboMultVal_Indexed_83, key & sep & CStr(index) & sep & caption, value, listId, helpId, "", 0, 0, 0, 0, 0, 0, rangeType, Double.MinValue, Double.MaxValue)
        End Function

        ''' <summary>The power / beta entry (type 45), always checked as a power range.</summary>
        Private Function PowerSpec(ByVal caption As String, ByVal value As String, ByVal listId As Integer, ByVal helpId As Integer, ByVal definition As String, ByVal boxWidth As Integer, ByVal left As Integer, ByVal labelWidth As Integer) As String
            Return BuildControlString(_ButtonType.ComboPowerBeta_45, caption, value, listId, helpId, definition, boxWidth, left, labelWidth, 0, 0, 0, _RangeType.Power, Double.MinValue, Double.MaxValue)
        End Function

        ''' <summary>A text box: height goes to the sixth field, the box starts at left.</summary>
        Private Function TextSpec(ByVal buttonType As _ButtonType, ByVal caption As String, ByVal value As String, ByVal helpId As Integer, ByVal boxWidth As Integer, ByVal left As Integer, ByVal height As Integer) As String
            Dim spec() As String = Split(BuildControlString(buttonType, caption, value, 0, helpId, "", boxWidth, left, 0, 0, 0, 0, _RangeType.Unbounded, Double.MinValue, Double.MaxValue), StringTable.GetResourceString(86663))
            spec(5) = CStr(height)
            Return Join(spec, StringTable.GetResourceString(86663))
        End Function

        ''' <summary>
        ''' A heading panel (type 36). Sub headings use the same type with style 1 in the ninth
        ''' field, and are spaced as sub headings.
        ''' </summary>
        Private Function HeadingSpec(ByVal subHeading As Boolean, ByVal caption As String, ByVal width As Integer, ByVal left As Integer) As String
            Dim kind As _ButtonType = If(subHeading, _ButtonType.SubHeadingPanel_71, _ButtonType.HeadingPanel_36)
            Dim top As Integer = ComputeHeight(kind, 0, 0, 0, False)
            ControlItems(CurrentIndex).UseCount += 1
            Dim f() As String = {CStr(ControlItems(CurrentIndex).UseCount), CStr(CInt(_ButtonType.HeadingPanel_36)), CStr(CurrentIndex - 1), CStr(top),
                FormatNumberWithSeparator(If(left <> 0, left, BaseTop), 0), "0", FormatNumberWithSeparator(width, 0), "", If(subHeading, "1", "0"), caption}
            UpdatePreviousType(ToControlType(kind), PreviousControlKind, FirstItemPending, 0, IsCompact)
            Return Join(f, StringTable.GetResourceString(86663))
        End Function

        Private Function Heading(ByVal caption As String, Optional ByVal width As Integer = 0, Optional ByVal left As Integer = 0) As String
            Return HeadingSpec(False, caption, width, left)
        End Function

        Private Function SubHeading(ByVal caption As String, Optional ByVal width As Integer = 0, Optional ByVal left As Integer = 0) As String
            Return HeadingSpec(True, caption, width, left)
        End Function

        ''' <summary>
        ''' Standard controls the layouts add without arguments, by kind: 8 the decimals box that
        ''' follows a numbered check box and 9 the heading that opens the plots page, both as the
        ''' layouts that spell them out write them; otherwise 0 check box, 1 heading, 2 sub
        ''' heading, 3 label, 4 spacer, 5 list, 6 text box, 7 button, whose captions and help
        ''' topics are not in these calls and so come out blank.
        ''' </summary>
        Private Function StandardSpec(ByVal kind As Integer) As String
            Select Case kind
                Case 0 : Return AddCheckBox("", 1, 0)
                Case 1 : Return HeadingSpec(False, "", 0, 0)
                Case 2 : Return HeadingSpec(True, "", 0, 0)
                Case 3 : Return AddLabel("")
                Case 4 : Return BuildVertSpacer(10)
                Case 5 : Return ControlSpec(_ButtonType.ListBox2, "", "0", 0, 0, "", 0, 0, 0)
                Case 6 : Return TextSpec(_ButtonType.TextBox2, "", "", 0, 0, 0, 0)
                Case 8 : Return ControlSpec(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                Case 9 : Return HeadingSpec(False, StringTable.GetResourceString(903657), 0, 0)
                Case Else : Return ControlSpec(_ButtonType.ButtonTools_24, "", "", 0, 0, "", 0, 0, 0)
            End Select
        End Function

        ''' <summary>
        ''' Shared body of the list, combo and text builders. After the type and caption the
        ''' arguments are, by position: default value or list index, list number, help topic,
        ''' child definition, box width, left edge, label width and three spacing values. A
        ''' number in the definition slot with nothing after it is the box width; text types
        ''' called with seven arguments and a number there take help topic, box width, left edge
        ''' and height.
        ''' </summary>
        Private Function Ctl(ByVal t As _ButtonType, ByVal c As String, ByVal a() As Object) As String
            Dim n(9) As Object
            For i As Integer = 0 To Math.Min(a.Length, 10) - 1
                n(i) = a(i)
            Next
            Dim d As Object = n(3)
            If d IsNot Nothing AndAlso Not TypeOf d Is String Then
                If a.Length = 5 AndAlso ToControlType(t) = _PanelControlType.TextBox Then Return TextSpec(t, c, CStr(n(0)), CInt(n(1)), CInt(n(2)), CInt(d), CInt(n(4)))
                If CInt(n(4)) = 0 AndAlso CInt(n(5)) = 0 AndAlso CInt(n(6)) = 0 Then n(4) = d
                d = ""
            End If
            Return ControlSpec(t, c, CStr(n(0)), CInt(n(1)), CInt(n(2)), CStr(d), CInt(n(4)), CInt(n(5)), CInt(n(6)), CInt(n(7)), CInt(n(8)), CInt(n(9)))
        End Function

        Public Function AddActionButton(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return ControlSpec(_ButtonType.ButtonTools_24, c, "", 0, 0, "", w, x, 0)
        End Function
        Public Function AddAdjustmentOption() As String
            Return StandardSpec(9)
        End Function
        Public Function AddAlphaCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddArrayCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddBackButton() As String
            Return StandardSpec(9)
        End Function
        Public Function AddBetaFormatCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddBlankRow() As String
            Return StandardSpec(9)
        End Function
        Public Function AddButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddCaption(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddChartHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddChartHelp() As String
            Return StandardSpec(3)
        End Function
        Public Function AddChartLabel(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddChartOptions() As String
            Return StandardSpec(5)
        End Function
        Public Function AddChartPanel() As String
            Return StandardSpec(9)
        End Function
        Public Function AddChartTitle() As String
            Return StandardSpec(1)
        End Function
        Public Function AddCheckBoxOnly() As String
            Return StandardSpec(8)
        End Function
        Public Function AddCheckOption(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddCheckBox(c, If(w = 0, 1, w), x)
        End Function
        Public Function AddChoiceField(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddChoiceList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddCloseButton() As String
            Return StandardSpec(7)
        End Function
        Public Function AddColumnHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddColumnSelector() As String
            Return StandardSpec(8)
        End Function
        Public Function AddComboBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboDetail(ByVal t As _ButtonType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal w As Integer, ByVal x As Integer, ByVal lw As Integer, ByVal d As String, ByVal o1 As Integer, ByVal o2 As Integer, ByVal o3 As Integer) As String
            Return ControlSpec(t, c, v, l, h, d, w, x, lw, o1, o2, o3)
        End Function
        Public Function AddComboField(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboInput(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddComboOption(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddCommandButton() As String
            Return StandardSpec(8)
        End Function
        Public Function AddCountOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddCriticalValueRow() As String
            Return StandardSpec(9)
        End Function
        Public Function AddDataFormatList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddDataHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddDecimalsBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddDefaultedInput(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddDefaultsButton() As String
            Return StandardSpec(7)
        End Function
        Public Function AddDependentCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddDivider() As String
            Return StandardSpec(8)
        End Function
        Public Function AddDropDown(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddDrugChooser() As String
            Return StandardSpec(5)
        End Function
        Public Function AddEditBox() As String
            Return StandardSpec(6)
        End Function
        Public Function AddEditField(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddEditsHeading() As String
            Return StandardSpec(1)
        End Function
        Public Function AddEntryBox(ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return PowerSpec(c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddExampleHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddExampleSheet(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddExtraCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddExtraCodeRow() As String
            Return StandardSpec(6)
        End Function
        Public Function AddExtraOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFifthCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFigureCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddFinalButton() As String
            Return StandardSpec(8)
        End Function
        Public Function AddFinalCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFinalOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFlagField(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddCheckBox(c, If(w = 0, 1, w), x)
        End Function
        Public Function AddFooterOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFootnoteCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFootnoteOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFormatControl() As String
            Return StandardSpec(8)
        End Function
        Public Function AddFormulaLink(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddFormulaList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddFormulaNote(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddFourthCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddFrame(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddFrame() As String
            Return StandardSpec(9)
        End Function
        Public Function AddGraphicArea() As String
            Return StandardSpec(9)
        End Function
        Public Function AddGraphicColumn() As String
            Return StandardSpec(6)
        End Function
        Public Function AddGridCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddGridParameters() As String
            Return StandardSpec(6)
        End Function
        Public Function AddGroupCaption(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddGroupCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddGroupField() As String
            Return StandardSpec(8)
        End Function
        Public Function AddGroupHeader(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddGroupHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddGroupHeading(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddGroupMarker(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddGroupTag(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddGroupTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddGroupedCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddGroupsCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddHeader(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddHeading(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddHelp(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddHiddenField(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddLabel(c, x)
        End Function
        Public Function AddHiddenText(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddLabel(c, x)
        End Function
        Public Function AddHiddenValue(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddLabel(c, x)
        End Function
        Public Function AddHypoTableRow() As String
            Return StandardSpec(6)
        End Function
        Public Function AddImageHeightBox() As String
            Return StandardSpec(6)
        End Function
        Public Function AddIndentedCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddInfoField() As String
            Return StandardSpec(6)
        End Function
        Public Function AddInitCommand() As String
            Return StandardSpec(6)
        End Function
        Public Function AddInput(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddInput(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddInputBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As Object = "", Optional ByVal l As Integer = 0, Optional ByVal h As Integer = 0, Optional ByVal d As Object = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0, Optional ByVal o1 As Integer = 0, Optional ByVal o2 As Integer = 0, Optional ByVal o3 As Integer = 0) As String
            Return Ctl(t, c, {v, l, h, d, w, x, lw, o1, o2, o3})
        End Function
        Public Function AddInputControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddInputTextBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddInteractionsCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddItemsHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddKeyedRangeBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddKeyedRangeField(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddKeyedRangeInput(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddKeyedValueBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        ''' <summary>A label with no caption, as the standard controls write it.</summary>
        Public Function AddLabel() As String
            Return StandardSpec(3)
        End Function
        Public Function AddLabelsRow() As String
            Return StandardSpec(6)
        End Function
        Public Function AddLastCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddLimitNote() As String
            Return StandardSpec(3)
        End Function
        Public Function AddLink(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddLinkedCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddLinkedField(ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return PowerSpec(c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddLinkedInputBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddLinkedOption() As String
            Return StandardSpec(8)
        End Function
        Public Function AddListBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As Object = "", Optional ByVal l As Integer = 0, Optional ByVal h As Integer = 0, Optional ByVal d As Object = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0, Optional ByVal o1 As Integer = 0, Optional ByVal o2 As Integer = 0, Optional ByVal o3 As Integer = 0) As String
            Return Ctl(t, c, {v, l, h, d, w, x, lw, o1, o2, o3})
        End Function
        Public Function AddListBox() As String
            Return StandardSpec(9)
        End Function
        Public Function AddListButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddListControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddListField(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddListGroup() As String
            Return StandardSpec(5)
        End Function
        Public Function AddListHeader() As String
            Return StandardSpec(5)
        End Function
        Public Function AddListInput(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddListPanel() As String
            Return StandardSpec(5)
        End Function
        Public Function AddListView() As String
            Return StandardSpec(8)
        End Function
        Public Function AddLookupButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddMaxSimulationErrorOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddMinMaxCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddMultiLineBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddNCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddNavigationButtons() As String
            Return StandardSpec(7)
        End Function
        Public Function AddNote(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddNotesBox() As String
            Return StandardSpec(9)
        End Function
        Public Function AddNumberedBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddNumberedInput() As String
            Return StandardSpec(8)
        End Function
        Public Function AddNumberedList() As String
            Return StandardSpec(8)
        End Function
        Public Function AddNumberedPanel() As String
            Return StandardSpec(8)
        End Function
        Public Function AddOption(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddOptionCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddOptionCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddOptionControl() As String
            Return StandardSpec(8)
        End Function
        Public Function AddOptionHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddOptionList() As String
            Return StandardSpec(9)
        End Function
        Public Function AddOptionRow() As String
            Return StandardSpec(6)
        End Function
        Public Function AddOptionSelector() As String
            Return StandardSpec(8)
        End Function
        Public Function AddOptionsBlock() As String
            Return StandardSpec(8)
        End Function
        Public Function AddOptionsBox() As String
            Return StandardSpec(9)
        End Function
        Public Function AddOptionsControl() As String
            Return StandardSpec(6)
        End Function
        Public Function AddOptionsHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddOptionsHeading() As String
            Return StandardSpec(9)
        End Function
        Public Function AddOptionsPanel() As String
            Return StandardSpec(9)
        End Function
        Public Function AddOutputControl() As String
            Return StandardSpec(9)
        End Function
        Public Function AddOutputFooter() As String
            Return StandardSpec(3)
        End Function
        Public Function AddOutputHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddOutputOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddOutputWindowOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddPageLengthOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddPanelHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddParameterControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddPathBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddPlotLabel() As String
            Return StandardSpec(1)
        End Function
        Public Function AddPlotNote() As String
            Return StandardSpec(3)
        End Function
        Public Function AddPlotOption() As String
            Return StandardSpec(9)
        End Function
        Public Function AddPlotOptions() As String
            Return StandardSpec(9)
        End Function
        Public Function AddPlotSection() As String
            Return StandardSpec(1)
        End Function
        Public Function AddPlotsHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddPositionCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddPowerInput(ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return PowerSpec(c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddPrintTableOption() As String
            Return StandardSpec(8)
        End Function
        Public Function AddQuickStartTable() As String
            Return StandardSpec(8)
        End Function
        Public Function AddRandomizationOptions() As String
            Return StandardSpec(9)
        End Function
        Public Function AddRange(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeBoxWithDefault(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddRangeCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddRangeComboBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddRangeControl(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeEdit(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeEntry(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeField(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeInput(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddRangeInputWithDefault(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddRangeInputWithList(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal k As String, ByVal i As Integer) As String
            Return KeyedSpec(r, c, v, l, h, k, i)
        End Function
        Public Function AddRangeTextBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddReferencesCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddReportCheckBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddReportHeader() As String
            Return StandardSpec(9)
        End Function
        Public Function AddReportHeading() As String
            Return StandardSpec(1)
        End Function
        Public Function AddReportOptions() As String
            Return StandardSpec(8)
        End Function
        Public Function AddReportPanel() As String
            Return StandardSpec(1)
        End Function
        Public Function AddReportSection() As String
            Return StandardSpec(9)
        End Function
        Public Function AddReportTextBox() As String
            Return StandardSpec(6)
        End Function
        Public Function AddReportTitle() As String
            Return StandardSpec(1)
        End Function
        Public Function AddReportsHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddReportsLabel() As String
            Return StandardSpec(1)
        End Function
        Public Function AddResetButton() As String
            Return StandardSpec(7)
        End Function
        Public Function AddResult() As String
            Return StandardSpec(8)
        End Function
        Public Function AddResultsHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function AddResultsStats() As String
            Return StandardSpec(6)
        End Function
        Public Function AddSectionBreak() As String
            Return StandardSpec(9)
        End Function
        Public Function AddSectionEnd(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddSectionHeader(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddSectionKey(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddSectionLabel(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddSectionTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddSelector(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddSeparator() As String
            Return StandardSpec(4)
        End Function
        Public Function AddSpace() As String
            Return StandardSpec(4)
        End Function
        Public Function AddSpacer(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSpacer() As String
            Return StandardSpec(4)
        End Function
        Public Function AddSplitOptions() As String
            Return StandardSpec(9)
        End Function
        Public Function AddStandardButton() As String
            Return StandardSpec(8)
        End Function
        Public Function AddStandardOption() As String
            Return StandardSpec(8)
        End Function
        Public Function AddStaticText(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddStatistic() As String
            Return StandardSpec(6)
        End Function
        Public Function AddStatusRow() As String
            Return StandardSpec(6)
        End Function
        Public Function AddStratificationOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddSubHeader(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSubHeading(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSubLabel(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSubOptions() As String
            Return StandardSpec(8)
        End Function
        Public Function AddSubTab(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSubTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function AddSubTitle() As String
            Return StandardSpec(1)
        End Function
        Public Function AddSummaryCheckBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddSymbolCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddTab(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddTabOrderOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddTabStrip() As String
            Return StandardSpec(8)
        End Function
        Public Function AddTable(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddTableLink(ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return PowerSpec(c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddTableList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddTableOption() As String
            Return StandardSpec(0)
        End Function
        Public Function AddTabs() As String
            Return StandardSpec(5)
        End Function
        Public Function AddTag(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddText(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddTextBox(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddTextBox() As String
            Return StandardSpec(6)
        End Function
        Public Function AddTextBoxControl(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddTextButton(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddTextControl(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddTextEditor() As String
            Return StandardSpec(8)
        End Function
        Public Function AddTextInput(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function AddTickBox() As String
            Return StandardSpec(0)
        End Function
        Public Function AddTimeWindowBox() As String
            Return StandardSpec(6)
        End Function
        Public Function AddTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function AddTitleBox() As String
            Return StandardSpec(8)
        End Function
        Public Function AddTopicControl() As String
            Return StandardSpec(8)
        End Function
        Public Function AddTypedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddUserBodyRow() As String
            Return StandardSpec(8)
        End Function
        Public Function AddValidation() As String
            Return StandardSpec(9)
        End Function
        Public Function AddValueBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddVariable() As String
            Return StandardSpec(8)
        End Function
        Public Function AddVariableList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function AddVariableRange(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function AddZeroOptionRow() As String
            Return StandardSpec(8)
        End Function
        Public Function BeginGrid() As String
            Return StandardSpec(5)
        End Function
        Public Function BlankLine() As String
            Return StandardSpec(9)
        End Function
        Public Function BuildButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildCaption(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function BuildCaptionedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildChoiceControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildCodedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildComboBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildComboControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildComboItem(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildDesignBounds() As String
            Return StandardSpec(6)
        End Function
        Public Function BuildDropoutControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildFileList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildGraphOptions() As String
            Return StandardSpec(8)
        End Function
        Public Function BuildGraphStep() As String
            Return StandardSpec(6)
        End Function
        Public Function BuildGrid() As String
            Return StandardSpec(9)
        End Function
        Public Function BuildGroupControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildGroupedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildHeaderLabel(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function BuildHiddenControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildHorizSpacer() As String
            Return StandardSpec(4)
        End Function
        Public Function BuildIconControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildInputControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildItemList(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildLabeledControl(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function BuildLinkedCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildLinkedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListHeader() As String
            Return StandardSpec(5)
        End Function
        Public Function BuildListItem(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListWithSource(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildListedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildLookupControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildModeList() As String
            Return StandardSpec(8)
        End Function
        Public Function BuildOptionControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildOptionHeader() As String
            Return StandardSpec(1)
        End Function
        Public Function BuildOrderControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildOutputList() As String
            Return StandardSpec(8)
        End Function
        Public Function BuildPlaceholder(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return AddLabel(c, x)
        End Function
        Public Function BuildPositionedControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        ''' <summary>The nine-argument range box: caption, default, list, help topic, definition, box width, left edge, label width.</summary>
        Public Function BuildRangeControl(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, ByVal d As String, ByVal w As Integer, ByVal x As Integer, ByVal lw As Integer) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRange(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRangeBox(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRangeButton(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRangeInput(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRangeItem(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function BuildRangeTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function BuildReportButton() As String
            Return StandardSpec(8)
        End Function
        Public Function BuildSingleVarControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildTextControl(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function BuildTextInput(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function BuildTitle(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function BuildTitleLabel(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function BuildVarSelectButton(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function BuildVariableControl(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function BuildWideControl(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function Button(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function Button123() As String
            Return StandardSpec(8)
        End Function
        Public Function CalcRange(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function ColumnStats() As String
            Return StandardSpec(1)
        End Function
        Public Function Combo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function ComboBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function CreateBasicTextBox(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return TextSpec(_ButtonType.TextBox2, c, "", 0, w, x, 0)
        End Function
        Public Function CreateConclusionandExportGroup() As String
            Return StandardSpec(3)
        End Function
        Public Function CreateDataFillingFormulaButton(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function CreateRDataFillingButton() As String
            Return StandardSpec(8)
        End Function
        Public Function CreateRangeDataFiller(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function CreateRangeDataFillerButtonLabel(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function CreateVariableBox(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function CreateVariableBoxMultiLine(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function CreateVariableCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function CreateVariableCombo2(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function DRAW_STRING(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function Edit(ByVal t As _ButtonType, ByVal c As String, Optional ByVal v As String = "", Optional ByVal h As Integer = 0, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal ht As Integer = 0) As String
            Return TextSpec(t, c, v, h, w, x, ht)
        End Function
        Public Function ExactTestLabels() As String
            Return StandardSpec(8)
        End Function
        Public Function ExactTestNotes() As String
            Return StandardSpec(9)
        End Function
        Public Function Functions(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function Functions_Worksheet() As String
            Return StandardSpec(1)
        End Function
        Public Function GetPanelName() As String
            Return StandardSpec(1)
        End Function
        Public Function Group22() As String
            Return StandardSpec(1)
        End Function
        Public Function LabelMedium(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function LabelNavigationError() As String
            Return StandardSpec(3)
        End Function
        Public Function LabelSmall(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function MainFooter() As String
            Return StandardSpec(3)
        End Function
        Public Function PassAround_Screen() As String
            Return StandardSpec(8)
        End Function
        Public Function Range(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function RangeButton(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function Ranges(ByVal r As _RangeType, ByVal c As String, ByVal v As String, ByVal l As Integer, ByVal h As Integer, Optional ByVal d As String = "", Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0, Optional ByVal lw As Integer = 0) As String
            Return RangeSpec(r, c, v, l, h, d, w, x, lw)
        End Function
        Public Function ReportTail() As String
            Return StandardSpec(3)
        End Function
        Public Function STR_NEXT() As String
            Return StandardSpec(6)
        End Function
        Public Function Scores() As String
            Return StandardSpec(9)
        End Function
        Public Function SectionLine(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function SpaceLine(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
        Public Function Text(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(True, c, w, x)
        End Function
        Public Function TextboxVars(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function ValueCombo(ByVal t As _ButtonType, ByVal c As String, ByVal ParamArray a() As Object) As String
            Return Ctl(t, c, a)
        End Function
        Public Function WriteFont(ByVal c As String, Optional ByVal w As Integer = 0, Optional ByVal x As Integer = 0) As String
            Return HeadingSpec(False, c, w, x)
        End Function
    End Structure

End Module
