' Builds the text specifications for panel controls: combo and range selectors, check boxes, radio
' buttons, plain labels and title labels. Each returns one string whose fields are joined by the
' delimiter from resource 86663. The combo builders all funnel into one BuildControl body that
' splits packed category and name strings and hands the pieces to ComposeControlSpec. The check
' box, radio and label builders assemble their fields directly from the context's layout state.
' They advance BaseTop and OffsetBase after a heading or subheading, increment the current item's
' UseCount and report the new control kind through UpdatePreviousType. Because PanelContext is a
' Structure, these field changes land only on the instance the call is made on, so successive
' controls must be added through that same instance.
Imports Pass2023

Partial Friend Module PanelBuilder
    Partial Public Structure PanelContext

        ''' <summary>
        ''' Full combo builder that every other BuildControl, range, indexed and var-select overload
        ''' forwards to. It takes icon data from inputCategory and the label and tip from inputName,
        ''' then delegates formatting to ComposeControlSpec. rangeType is the only argument this
        ''' body may change, and only for the power-beta button type.
        ''' </summary>
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer, ByVal argOption1 As Integer, ByVal argOption2 As Integer, ByVal argOption3 As Integer, Optional ByVal rangeType As Enums._RangeType = Enums._RangeType.Unbounded) As String
            Dim arr(0) As String
            Dim iconColor As String, tipText As String
            Dim infoTipIconIndex As Integer
            ' RetrieveParts returns a part count and fills arr, which this code reads from index
            ' 1. A missing part falls back to 0 or "", so an empty category yields icon index 0,
            ' no color and info-tip index 0.
            Dim numParts As Integer = SeriesSpecParser.RetrieveParts(inputCategory, StringTable.GetResourceString(86663), arr)
            ' CInt throws an InvalidCastException if the first or third category part is not
            ' numeric. Callers must keep those positions numeric.
            Dim iconIndex As Integer = If(numParts >= 1, CInt(arr(1)), 0)
            iconColor = If(numParts >= 2, arr(2), "")
            infoTipIconIndex = If(numParts >= 3, CInt(arr(3)), 0)
            numParts = SeriesSpecParser.RetrieveParts(inputName, StringTable.GetResourceString(86663), arr)
            Dim name As String
            ' For ComboPowerBeta_45 the range is forced to Power whatever the caller passed, and
            ' the whole unsplit inputName becomes the label. A tip is taken only when inputName
            ' splits into exactly four parts. Three or five parts give an empty tip.
            If buttonType = Enums._ButtonType.ComboPowerBeta_45 Then
                rangeType = Enums._RangeType.Power
                name = inputName
                tipText = If(numParts = 4, arr(4), "")
            Else
                name = If(numParts >= 1, arr(1), "")
                tipText = If(numParts >= 2, arr(2), "")
            End If
            ' Double.MinValue and Double.MaxValue are passed as the bounds, so none of these
            ' overloads limits the value range itself.
            Return ComposeControlSpec(buttonType, name, iconColor, infoTipIconIndex, iconIndex, tipText, argTop, argWidth, argSpan, argOption1, argOption2, argOption3, rangeType, Double.MinValue, Double.MaxValue)
        End Function
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer, ByVal argOption1 As Integer, ByVal argOption2 As Integer) As String
            Return BuildControl(buttonType, inputCategory, inputName, argTop, argWidth, argSpan, argOption1, argOption2, 0, Enums._RangeType.Unbounded)
        End Function
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(buttonType, inputCategory, inputName, argTop, argWidth, argSpan, 0, 0, 0, Enums._RangeType.Unbounded)
        End Function
        ''' <summary>
        ''' This overload and the argTop-only one below are told apart by argument count. Two
        ''' trailing integers mean width and span with top 0, and one trailing integer means top.
        ''' </summary>
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(buttonType, inputCategory, inputName, 0, argWidth, argSpan, 0, 0, 0, Enums._RangeType.Unbounded)
        End Function
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer) As String
            Return BuildControl(buttonType, inputCategory, inputName, argTop, 0, 0, 0, 0, 0, Enums._RangeType.Unbounded)
        End Function
        Public Function BuildControl(ByVal buttonType As Enums._ButtonType, ByVal inputCategory As String, ByVal inputName As String) As String
            Return BuildControl(buttonType, inputCategory, inputName, 0, 0, 0, 0, 0, 0, Enums._RangeType.Unbounded)
        End Function

        ''' <summary>
        ''' Range variant of BuildControl that fixes the button type to ComboMultVal_80 and keeps
        ''' the caller's rangeType. Unlike the plain BuildControl overloads, it never falls back to
        ''' Unbounded.
        ''' </summary>
        Public Function BuildRangeControl(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_80, inputCategory, inputName, 0, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildIndexedItem(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal itemPrefix As String, ByVal itemIndex As Integer) As String
            ' The label is packed as prefix, separator, index, separator, name, with the separator
            ' from resource 260764. For example, prefix "P", index 3 and name "X" become "P",
            ' separator, "3", separator, "X". That packed text then passes through BuildControl's
            ' non-power branch, where its first 86663-delimited part becomes the label.
            Return BuildControl(Enums._ButtonType.ComboMultVal_Indexed_83, inputCategory, itemPrefix & StringTable.GetResourceString(260764) & CStr(itemIndex) & StringTable.GetResourceString(260764) & inputName, 0, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildRangeControl(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_80, inputCategory, inputName, argTop, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function
        Public Function BuildRangeControl(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_80, inputCategory, inputName, 0, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function

        ''' <summary>
        ''' Same forwarding pattern as BuildRangeControl, but with button type
        ''' ComboMultVal_VarSel_N_43. Omitted top, width and span are sent as 0.
        ''' </summary>
        Public Function BuildVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_N_43, inputCategory, inputName, 0, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_N_43, inputCategory, inputName, argTop, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_N_43, inputCategory, inputName, argTop, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function
        Public Function BuildVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_N_43, inputCategory, inputName, 0, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function

        ''' <summary>
        ''' Same pattern as BuildVarSelectCombo, with button type ComboMultVal_VarSel_1_44 instead.
        ''' </summary>
        Public Function BuildSingleVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_1_44, inputCategory, inputName, 0, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildSingleVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_1_44, inputCategory, inputName, argTop, 0, 0, 0, 0, 0, rangeType)
        End Function
        Public Function BuildSingleVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_1_44, inputCategory, inputName, argTop, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function
        Public Function BuildSingleVarSelectCombo(ByVal rangeType As Enums._RangeType, ByVal inputCategory As String, ByVal inputName As String, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return BuildControl(Enums._ButtonType.ComboMultVal_VarSel_1_44, inputCategory, inputName, 0, argWidth, argSpan, 0, 0, 0, rangeType)
        End Function

        ''' <summary>
        ''' Core check box builder, reached by every other AddCheckBox overload. It produces 11
        ''' delimited fields: use count, type text, parent index, height, top, two fixed resource
        ''' fields, help index, checked value, name and tag.
        ''' </summary>
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Dim itemCount As Integer
            Dim indexPrefix As String = ""
            Dim tempStr() As String
            Dim controlHeight As Integer = ComputeHeight(Enums._ButtonType.CheckBox_2, argWidth, argSpan, 0, False)
            ' After a heading, the next control is pushed down 10 units. After a subheading it is
            ' pushed down 7 units and OffsetBase shrinks by 10. The change stays in BaseTop, so it
            ' affects every later control as well as this one.
            Select Case PreviousControlKind
                Case Enums._PanelControlType.Heading : BaseTop += 10
                Case Enums._PanelControlType.SubHeading : BaseTop += 7 : OffsetBase -= 10
            End Select
            ' UseCount is incremented before it is written, so the first control added under an
            ' item reports 1, not 0.
            ControlItems(CurrentIndex).UseCount += 1
            itemCount = 11
            ReDim tempStr(itemCount)
            tempStr(1) = CStr(ControlItems(CurrentIndex).UseCount)
            ' The type field here comes from a resource string, whereas the radio and label
            ' builders write their button-type enum with CStr.
            tempStr(2) = StringTable.GetResourceString(9731)
            tempStr(3) = CStr(CurrentIndex - 1)
            tempStr(4) = CStr(controlHeight)
            ' An argTop of 0 means automatic placement at BaseTop + 4. For example, with BaseTop
            ' 120 after a heading, BaseTop becomes 130 and the field is 134. Any nonzero argTop is
            ' used as given.
            tempStr(5) = CStr(If(argTop <> 0, argTop, BaseTop + 4))
            tempStr(6) = StringTable.GetResourceString(2708)
            tempStr(7) = StringTable.GetResourceString(32292)
            tempStr(8) = CStr(helpIndex)
            tempStr(9) = CStr(checkedValue)
            tempStr(10) = inputName
            tempStr(11) = inputTag
            ' The delimiter is appended after every field except the last. Eleven fields therefore
            ' produce ten delimiters and no trailing separator.
            For idx As Integer = 1 To itemCount
                indexPrefix = indexPrefix & tempStr(idx) & If(idx < itemCount, StringTable.GetResourceString(86663), "")
            Next
            ' Runs last, after the spacing Select Case has already read PreviousControlKind. It
            ' passes the CheckBox kind together with PreviousControlKind, FirstItemPending,
            ' argWidth and IsCompact.
            UpdatePreviousType(Enums._PanelControlType.CheckBox, PreviousControlKind, FirstItemPending, argWidth, IsCompact)
            Return indexPrefix
        End Function
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer, ByVal argWidth As Integer) As String
            Return AddCheckBox(inputName, checkedValue, helpIndex, inputTag, argTop, argWidth, 0)
        End Function
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer) As String
            Return AddCheckBox(inputName, checkedValue, helpIndex, inputTag, argTop, 0, 0)
        End Function
        ''' <summary>
        ''' This overload and the next differ only in the type of the fourth argument. A String is
        ''' treated as a tag, and an Integer is treated as argTop with an empty tag.
        ''' </summary>
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String) As String
            Return AddCheckBox(inputName, checkedValue, helpIndex, inputTag, 0, 0, 0)
        End Function
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal argTop As Integer) As String
            Return AddCheckBox(inputName, checkedValue, helpIndex, "", argTop, 0, 0)
        End Function
        Public Function AddCheckBox(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer) As String
            Return AddCheckBox(inputName, checkedValue, helpIndex, "", 0, 0, 0)
        End Function

        ''' <summary>
        ''' Fixed-name check box that is checked (value 1) with help index 1483. Its tag wraps value
        ''' between two resource strings.
        ''' </summary>
        Public Function AddNumberedCheckBox(ByVal value As Integer) As String
            Return AddCheckBox(StringTable.GetResourceString(314272), 1, 1483, StringTable.GetResourceString(168505) & CStr(value) & StringTable.GetResourceString(312094))
        End Function
        ''' <summary>
        ''' This and the next two helpers each add a check box with a fixed resource name, checked
        ''' value 1 and their own help index. All three use automatic placement.
        ''' </summary>
        Public Function AddFirstCheckBox() As String
            Return AddCheckBox(StringTable.GetResourceString(314319), 1, 2104)
        End Function
        Public Function AddSecondCheckBox() As String
            Return AddCheckBox(StringTable.GetResourceString(314376), 1, 1450)
        End Function
        Public Function AddThirdCheckBox() As String
            Return AddCheckBox(StringTable.GetResourceString(314409), 1, 1127)
        End Function

        ''' <summary>
        ''' Spec form of AddCheckBox. inputCategory supplies help index then checked value, and
        ''' inputName supplies name then tag. Absent parts default to 0 or "". Non-numeric help or
        ''' checked parts make CInt throw.
        ''' </summary>
        Public Function AddCheckBox(ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Dim arr(0) As String
            Dim checkedValue As Integer
            Dim inputTag As String
            Dim numParts As Integer = SeriesSpecParser.RetrieveParts(inputCategory, StringTable.GetResourceString(86663), arr)
            Dim helpIndex As Integer = If(numParts >= 1, CInt(arr(1)), 0)
            checkedValue = If(numParts >= 2, CInt(arr(2)), 0)
            numParts = SeriesSpecParser.RetrieveParts(inputName, StringTable.GetResourceString(86663), arr)
            Dim name As String = If(numParts >= 1, arr(1), "")
            inputTag = If(numParts >= 2, arr(2), "")
            Return AddCheckBox(name, checkedValue, helpIndex, inputTag, argTop, argWidth, argSpan)
        End Function
        Public Function AddCheckBox(ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer) As String
            Return AddCheckBox(inputCategory, inputName, argTop, 0, 0)
        End Function
        Public Function AddCheckBox(ByVal inputCategory As String, ByVal inputName As String) As String
            Return AddCheckBox(inputCategory, inputName, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Mirrors the core AddCheckBox step for step: same spacing, same 11 fields, same BaseTop +
        ''' 4 default top. The difference is the RadioButton_25 height and type field and the
        ''' RadioButton kind sent to UpdatePreviousType.
        ''' </summary>
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Dim itemCount As Integer
            Dim indexPrefix As String = ""
            Dim tempStr() As String
            Dim controlHeight As Integer = ComputeHeight(Enums._ButtonType.RadioButton_25, argWidth, argSpan, 0, False)
            Select Case PreviousControlKind
                Case Enums._PanelControlType.Heading : BaseTop += 10
                Case Enums._PanelControlType.SubHeading : BaseTop += 7 : OffsetBase -= 10
            End Select
            ControlItems(CurrentIndex).UseCount += 1
            itemCount = 11
            ReDim tempStr(itemCount)
            tempStr(1) = CStr(ControlItems(CurrentIndex).UseCount)
            ' CStr on the enum writes its underlying numeric value, not the member name.
            tempStr(2) = CStr(Enums._ButtonType.RadioButton_25)
            tempStr(3) = CStr(CurrentIndex - 1)
            tempStr(4) = CStr(controlHeight)
            tempStr(5) = CStr(If(argTop <> 0, argTop, BaseTop + 4))
            tempStr(6) = StringTable.GetResourceString(2708)
            tempStr(7) = StringTable.GetResourceString(32292)
            tempStr(8) = CStr(helpIndex)
            tempStr(9) = CStr(checkedValue)
            tempStr(10) = inputName
            tempStr(11) = inputTag
            For idx As Integer = 1 To itemCount
                indexPrefix = indexPrefix & tempStr(idx) & If(idx < itemCount, StringTable.GetResourceString(86663), "")
            Next
            UpdatePreviousType(Enums._PanelControlType.RadioButton, PreviousControlKind, FirstItemPending, argWidth, IsCompact)
            Return indexPrefix
        End Function
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer, ByVal argWidth As Integer) As String
            Return AddRadioButton(inputName, checkedValue, helpIndex, inputTag, argTop, argWidth, 0)
        End Function
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String, ByVal argTop As Integer) As String
            Return AddRadioButton(inputName, checkedValue, helpIndex, inputTag, argTop, 0, 0)
        End Function
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal inputTag As String) As String
            Return AddRadioButton(inputName, checkedValue, helpIndex, inputTag, 0, 0, 0)
        End Function
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer, ByVal argTop As Integer) As String
            Return AddRadioButton(inputName, checkedValue, helpIndex, "", argTop, 0, 0)
        End Function
        Public Function AddRadioButton(ByVal inputName As String, ByVal checkedValue As Integer, ByVal helpIndex As Integer) As String
            Return AddRadioButton(inputName, checkedValue, helpIndex, "", 0, 0, 0)
        End Function
        ''' <summary>
        ''' Spec form of AddRadioButton, split exactly like the spec AddCheckBox: help index and
        ''' checked value from inputCategory, name and tag from inputName.
        ''' </summary>
        Public Function AddRadioButton(ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Dim arr(0) As String
            Dim checkedValue As Integer
            Dim inputTag As String
            Dim numParts As Integer = SeriesSpecParser.RetrieveParts(inputCategory, StringTable.GetResourceString(86663), arr)
            Dim helpIndex As Integer = If(numParts >= 1, CInt(arr(1)), 0)
            checkedValue = If(numParts >= 2, CInt(arr(2)), 0)
            numParts = SeriesSpecParser.RetrieveParts(inputName, StringTable.GetResourceString(86663), arr)
            Dim name As String = If(numParts >= 1, arr(1), "")
            inputTag = If(numParts >= 2, arr(2), "")
            Return AddRadioButton(name, checkedValue, helpIndex, inputTag, argTop, argWidth, argSpan)
        End Function
        Public Function AddRadioButton(ByVal inputCategory As String, ByVal inputName As String, ByVal argTop As Integer) As String
            Return AddRadioButton(inputCategory, inputName, argTop, 0, 0)
        End Function
        Public Function AddRadioButton(ByVal inputCategory As String, ByVal inputName As String) As String
            Return AddRadioButton(inputCategory, inputName, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Label builder with 10 fields. There is no help index, checked value or tag. Instead
        ''' there are an alignment field and a fixed resource field before the text.
        ''' </summary>
        Public Function AddLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer, ByVal argAlign As Integer) As String
            Dim itemCount As Integer
            Dim indexPrefix As String = ""
            Dim tempStr() As String
            Dim alignText As String
            Dim controlHeight As Integer = ComputeHeight(Enums._ButtonType.Label_6, argWidth, argSpan, 0, False)
            Select Case PreviousControlKind
                Case Enums._PanelControlType.Heading : BaseTop += 10
                Case Enums._PanelControlType.SubHeading : BaseTop += 7 : OffsetBase -= 10
            End Select
            ControlItems(CurrentIndex).UseCount += 1
            itemCount = 10
            ReDim tempStr(itemCount)
            tempStr(1) = CStr(ControlItems(CurrentIndex).UseCount)
            tempStr(2) = CStr(Enums._ButtonType.Label_6)
            tempStr(3) = CStr(CurrentIndex - 1)
            tempStr(4) = CStr(controlHeight)
            ' Unlike check boxes and radio buttons, labels default to BaseTop itself with no +4
            ' offset. After a subheading at BaseTop 100, a label lands at 107 and a check box at
            ' 111.
            tempStr(5) = CStr(If(argTop <> 0, argTop, BaseTop))
            tempStr(6) = StringTable.GetResourceString(2708)
            tempStr(7) = StringTable.GetResourceString(32292)
            ' Only 0 selects the first alignment text. Every other value, including negatives,
            ' selects the second.
            Select Case argAlign
                Case 0 : alignText = StringTable.GetResourceString(190400)
                Case Else : alignText = StringTable.GetResourceString(39442)
            End Select
            tempStr(8) = alignText
            tempStr(9) = StringTable.GetResourceString(21503)
            tempStr(10) = inputName
            For idx As Integer = 1 To itemCount
                indexPrefix = indexPrefix & tempStr(idx) & If(idx < itemCount, StringTable.GetResourceString(86663), "")
            Next
            UpdatePreviousType(Enums._PanelControlType.Label, PreviousControlKind, FirstItemPending, argWidth, IsCompact)
            Return indexPrefix
        End Function
        ''' <summary>
        ''' The shorter AddLabel overloads chain through each other one argument at a time, ending
        ''' here with alignment 0. Any omitted top, width or span becomes 0, and a top of 0 means
        ''' automatic placement.
        ''' </summary>
        Public Function AddLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return AddLabel(inputName, argTop, argWidth, argSpan, 0)
        End Function
        Public Function AddLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer) As String
            Return AddLabel(inputName, argTop, argWidth, 0)
        End Function
        Public Function AddLabel(ByVal inputName As String, ByVal argTop As Integer) As String
            Return AddLabel(inputName, argTop, 0, 0)
        End Function
        Public Function AddLabel(ByVal inputName As String) As String
            Return AddLabel(inputName, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Identical in layout and fields to AddLabel, including the BaseTop default with no
        ''' offset. It differs only in using LabelTitle_72 for height and type and reporting
        ''' Label_Title to UpdatePreviousType.
        ''' </summary>
        Public Function AddTitleLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer, ByVal argAlign As Integer) As String
            Dim itemCount As Integer
            Dim indexPrefix As String = ""
            Dim tempStr() As String
            Dim alignText As String
            Dim controlHeight As Integer = ComputeHeight(Enums._ButtonType.LabelTitle_72, argWidth, argSpan, 0, False)
            Select Case PreviousControlKind
                Case Enums._PanelControlType.Heading : BaseTop += 10
                Case Enums._PanelControlType.SubHeading : BaseTop += 7 : OffsetBase -= 10
            End Select
            ControlItems(CurrentIndex).UseCount += 1
            itemCount = 10
            ReDim tempStr(itemCount)
            tempStr(1) = CStr(ControlItems(CurrentIndex).UseCount)
            tempStr(2) = CStr(Enums._ButtonType.LabelTitle_72)
            tempStr(3) = CStr(CurrentIndex - 1)
            tempStr(4) = CStr(controlHeight)
            tempStr(5) = CStr(If(argTop <> 0, argTop, BaseTop))
            tempStr(6) = StringTable.GetResourceString(2708)
            tempStr(7) = StringTable.GetResourceString(32292)
            Select Case argAlign
                Case 0 : alignText = StringTable.GetResourceString(190400)
                Case Else : alignText = StringTable.GetResourceString(39442)
            End Select
            tempStr(8) = alignText
            tempStr(9) = StringTable.GetResourceString(21503)
            tempStr(10) = inputName
            For idx As Integer = 1 To itemCount
                indexPrefix = indexPrefix & tempStr(idx) & If(idx < itemCount, StringTable.GetResourceString(86663), "")
            Next
            UpdatePreviousType(Enums._PanelControlType.Label_Title, PreviousControlKind, FirstItemPending, argWidth, IsCompact)
            Return indexPrefix
        End Function
        ''' <summary>
        ''' Same one-step chain as the AddLabel overloads, ending in the five-argument form with
        ''' alignment 0.
        ''' </summary>
        Public Function AddTitleLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer, ByVal argSpan As Integer) As String
            Return AddTitleLabel(inputName, argTop, argWidth, argSpan, 0)
        End Function
        Public Function AddTitleLabel(ByVal inputName As String, ByVal argTop As Integer, ByVal argWidth As Integer) As String
            Return AddTitleLabel(inputName, argTop, argWidth, 0)
        End Function
        Public Function AddTitleLabel(ByVal inputName As String, ByVal argTop As Integer) As String
            Return AddTitleLabel(inputName, argTop, 0, 0)
        End Function
        Public Function AddTitleLabel(ByVal inputName As String) As String
            Return AddTitleLabel(inputName, 0, 0, 0)
        End Function
    End Structure
End Module
