' Builds the controls of two panels through a PanelBuilder.PanelContext and stores each builder
' result in a fixed slot of the caller's items array. It also turns panel object values into label
' and value text. BuildSummaryControls and PopulateMainButtons share one pattern: fetch text from
' StringTable by numeric id, join list entries and pass them through FormatList, then call a Build
' method whose result goes to a hard-coded index. PopulateMainButtons writes up to index 143, so
' items needs at least 144 elements. ReadPanelValue reads the first Values2 entry of selected
' panel objects, and FillOptionLabels fills one or two consecutive label entries from GetMessage.
Imports System.Math
Imports Pass2023.Extensions
Imports Pass2023.Enums

Partial Module LayoutBuilder5

    ''' <summary>
    ''' Writes only slots 78, 113, 79, 7, 33, 37, 36 and 110 of items and leaves every other entry
    ''' unchanged. Each result can only be found later by its index, so changing an index moves that
    ''' control's value to another slot.
    ''' </summary>
    Public Sub BuildSummaryControls(ByRef items() As String, ByRef panel As PanelBuilder.PanelContext, ByRef posX As Integer, ByRef posY As Integer)

        Dim listText, part1, part2, part3, part4, part5, part6, part7, part8, part9 As String
        Dim toolLeft As Integer
        Dim comboWidth As Integer = 120

        ' Uses the same fixed value as PopulateMainButtons and is passed as the horizontal
        ' argument of the tool button.
        toolLeft = 614

        'Row 1
        items(78) = panel.BuildHeaderLabel(StringTable.GetResourceString(1050874))

        items(113) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, toolLeft, 3353)

        ' The nine strings are joined with no separator, and FormatList receives the whole
        ' concatenation with an empty second argument. The order of the parts is the order the
        ' list text is built in.
        part1 = StringTable.GetResourceString(1189264)
        part2 = StringTable.GetResourceString(1189264)
        part3 = StringTable.GetResourceString(1189264)
        part4 = StringTable.GetResourceString(1189264)
        part5 = StringTable.GetResourceString(1189264)
        part6 = StringTable.GetResourceString(1189299)
        part7 = StringTable.GetResourceString(1189299)
        part8 = StringTable.GetResourceString(1189328)
        part9 = StringTable.GetResourceString(1189351)

        listText = panel.FormatList(part1 & part2 & part3 & part4 & part5 & part6 & part7 & part8 & part9, "")

        ' The width here is 250, while the main list in PopulateMainButtons uses 305 and its
        ' sub-lists use 220.
        items(79) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1050947), _
                0, 2659, 3916, listText, 250, 0, 0)

        items(7) = panel.BuildRangeControl(_RangeType.Corr_GE0_LT1, _
            StringTable.GetResourceString(1189372), StringTable.GetResourceString(89543), 461, 3917, "", 0, 0, 0)

        ' These three combos share comboWidth and use the six-argument BuildInputControl form, not
        ' the nine-argument form used in PopulateMainButtons.
        items(33) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1189415), _
            StringTable.GetResourceString(9731), 2660, 3918, comboWidth)

        items(37) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1189468), _
            StringTable.GetResourceString(906933), 2666, 3919, comboWidth)

        items(36) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1189511), _
            StringTable.GetResourceString(9737), 2665, 3920, comboWidth)

        items(110) = panel.BuildVariableControl(_ButtonType.MultiLineTextBox, _
            StringTable.GetResourceString(1189564), StringTable.GetResourceString(1189623), 3934, 0, 0, 0)

    End Sub

    ''' <summary>
    ''' Writes the title at slot 130 and the tool button at 131, then builds each list control
    ''' followed by the inputs after it. Slot numbers are not ascending, so each control's index
    ''' must be kept as it is even if calls are reordered.
    ''' </summary>
    Public Sub PopulateMainButtons(ByRef items() As String, ByRef panel As PanelBuilder.PanelContext, ByRef posX As Integer, ByRef posY As Integer)

        Dim mainList, listA, listB, listC, listD, listE As String
        Dim part1, part2, part3, part4, part5, part6, part7, part8 As String
        Dim indent, column2, column3 As Integer
        Dim listTitle As String
        Dim toolLeft, textWidth, listWidth As Integer
        Dim comboWidth As Integer = 120

        toolLeft = 614
        listWidth = 220

        ' listTitle and comboTitle are fetched once and reused as the caption for five sub-lists
        ' (slots 92, 96, 97, 93, 94) and five combos (slots 138, 143, 103, 141, 142).
        listTitle = StringTable.GetResourceString(1189634)
        Dim comboTitle As String = StringTable.GetResourceString(1189685)

        items(130) = panel.BuildTitleLabel(StringTable.GetResourceString(1189752))
        items(131) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, toolLeft, 3353)

        part1 = StringTable.GetResourceString(1189851)
        part2 = StringTable.GetResourceString(1189904)
        part3 = StringTable.GetResourceString(1189951)
        part4 = StringTable.GetResourceString(1189990)
        part5 = StringTable.GetResourceString(1190037)
        part6 = StringTable.GetResourceString(1190076)
        part7 = StringTable.GetResourceString(1190123)
        part8 = StringTable.GetResourceString(1190162)

        ' The main list is built from eight separate resource strings, while each sub-list below
        ' comes from a single string.
        mainList = panel.FormatList(part1 & part2 & part3 & part4 & part5 & part6 & part7 & part8, "")

        items(91) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1124226), _
            0, 2663, 3921, mainList, 305, 0, 0)

        items(95) = panel.BuildRangeControl(_RangeType.Prop_GE0_LT1_Small, _
            StringTable.GetResourceString(1190197), StringTable.GetResourceString(906933), 2668, 3922, "", 0, 0, 0)

        listA = panel.FormatList(StringTable.GetResourceString(1190254), "")

        items(92) = panel.BuildListControl(_ButtonType.ListBox2, listTitle, _
            0, 2664, 3925, listA, listWidth, 0, 0)

        ' The four combos at slots 118, 119, 121 and 122 pass identical trailing arguments (2702,
        ' 3929, an empty string, comboWidth, 0, 0). They differ only in caption and second text.
        items(118) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1190307), _
            StringTable.GetResourceString(2675), 2702, 3929, "", comboWidth, 0, 0)

        items(119) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1190370), _
            StringTable.GetResourceString(879719), 2702, 3929, "", comboWidth, 0, 0)

        items(121) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1190431), _
            StringTable.GetResourceString(2675), 2702, 3929, "", comboWidth, 0, 0)

        items(122) = panel.BuildInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1190494), _
            StringTable.GetResourceString(89543), 2702, 3929, "", comboWidth, 0, 0)

        items(138) = panel.BuildInputControl(_ButtonType.ComboBox2, comboTitle, _
            StringTable.GetResourceString(880020), 2712, 3926, comboWidth)

        listB = panel.FormatList(StringTable.GetResourceString(1190553), "")

        items(96) = panel.BuildListControl(_ButtonType.ListBox2, listTitle, _
            0, 2664, 3925, listB, listWidth, 0, 0)

        ' textWidth takes comboWidth's value at this point, so the text boxes below are 120 wide
        ' like the combos. comboWidth is not changed later.
        textWidth = comboWidth

        indent = 60

        column2 = 275
        column3 = 465

        ' Slots 124, 125, 107 and 108 all pass 3927. The later group at 101, 102, 128 and 129
        ' reuses the same captions and texts but alternates 3923 and 3924.
        items(124) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190606), StringTable.GetResourceString(322374), 2668, 3927, "", textWidth, 0, 0)

        items(125) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190679), StringTable.GetResourceString(1086561), 2668, 3927, "", textWidth, 0, 0)

        items(107) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190746), StringTable.GetResourceString(322374), 2668, 3927, "", textWidth, 0, 0)

        items(108) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190819), StringTable.GetResourceString(1086561), 2668, 3927, "", textWidth, 0, 0)

        ' BeginUpdate is called once, between the first text-box group and the combo at slot 143.
        ' The controls built before it are created without that call.
        panel.BeginUpdate()

        items(143) = panel.BuildInputControl(_ButtonType.ComboBox2, comboTitle, _
            StringTable.GetResourceString(880020), 2712, 3926, comboWidth)

        listC = panel.FormatList(StringTable.GetResourceString(1190886), "")

        items(97) = panel.BuildListControl(_ButtonType.ListBox2, listTitle, _
            0, 2664, 3925, listC, listWidth, 0, 0)


        items(101) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190606), StringTable.GetResourceString(322374), 2668, 3923, "", textWidth, 0, 0)

        items(102) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190679), StringTable.GetResourceString(1086561), 2668, 3924, "", textWidth, 0, 0)

        items(128) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190746), StringTable.GetResourceString(322374), 2668, 3923, "", textWidth, 0, 0)

        items(129) = panel.BuildInputControl(_ButtonType.TextBoxSingleVar_5, _
            StringTable.GetResourceString(1190819), StringTable.GetResourceString(1086561), 2668, 3924, "", textWidth, 0, 0)

        items(103) = panel.BuildInputControl(_ButtonType.ComboBox2, _
            comboTitle, StringTable.GetResourceString(880020), 2712, 3926, comboWidth)

        listD = panel.FormatList(StringTable.GetResourceString(1190939), "")

        items(93) = panel.BuildListControl(_ButtonType.ListBox2, listTitle, _
            0, 2664, 3925, listD, listWidth, 0, 0)

        ' Slots 133 and 134 pass 0 as the width instead of comboWidth, and both share the same
        ' second resource text.
        items(133) = panel.BuildInputControl(_ButtonType.ComboBox2, _
            StringTable.GetResourceString(1190974), StringTable.GetResourceString(1191043), 2668, 3930, "", 0, 0, 0)

        items(134) = panel.BuildInputControl(_ButtonType.ComboBox2, _
            StringTable.GetResourceString(1191078), StringTable.GetResourceString(1191043), 2668, 3930, "", 0, 0, 0)

        items(141) = panel.BuildInputControl(_ButtonType.ComboBox2, _
            comboTitle, StringTable.GetResourceString(880020), 2712, 3926, comboWidth)

        listE = panel.FormatList(StringTable.GetResourceString(1191147), "")

        items(94) = panel.BuildListControl(_ButtonType.ListBox2, listTitle, _
            0, 2664, 3925, listE, listWidth, 0, 0)

        ' The multi-line boxes at 135 and 136 pass 3931 and the one at 137 passes 3932, through
        ' the six-argument BuildVariableControl.
        items(135) = panel.BuildVariableControl(_ButtonType.MultiLineTextBox, _
            StringTable.GetResourceString(1191182), StringTable.GetResourceString(322374), 3931, 0, 0, 0)

        items(136) = panel.BuildVariableControl(_ButtonType.MultiLineTextBox, _
            StringTable.GetResourceString(1191257), StringTable.GetResourceString(322374), 3931, 0, 0, 0)

        items(142) = panel.BuildInputControl(_ButtonType.ComboBox2, comboTitle, _
            StringTable.GetResourceString(880020), 2712, 3926, comboWidth)

        items(137) = panel.BuildVariableControl(_ButtonType.MultiLineTextBox, _
            StringTable.GetResourceString(1191332), StringTable.GetResourceString(1189623), 3932, 0, 0, 0)


    End Sub

    ''' <summary>
    ''' When mode is 1, this writes label for indexes 0 and 2 to 7 and writes value for index 1. Any
    ''' other mode writes only value. Each branch reads Values2(0) of object 161, 168, 169 or 171,
    ''' so those objects must exist and have a first value. An index outside 0 to 7 leaves both
    ''' ByRef arguments unchanged.
    ''' </summary>
    Friend Sub ReadPanelValue(ByRef label As String, ByRef value As String, ByVal index As Integer, ByVal mode As Integer, ByVal objects() As PanelObjects.PanelObjType)

        If mode = 1 Then
            Select Case index
                Case 0
                    ' The & operator turns the raw value into text before the resource suffix is
                    ' appended. If Values2(0) holds 5, label becomes "5" followed by the text of
                    ' 1191391.
                    label = objects(169).Values2(0) & StringTable.GetResourceString(1191391)
                Case 1
                    value = CStr(objects(169).Values2(0))
                Case 2
                    label = objects(169).Values2(0) & StringTable.GetResourceString(1191402)
                Case 3
                    label = objects(161).Values2(0) & StringTable.GetResourceString(1191417)
                Case 4
                    label = objects(161).Values2(0) & StringTable.GetResourceString(1191442)
                Case 5
                    label = objects(169).Values2(0) & StringTable.GetResourceString(1191463)
                Case 6
                    label = objects(169).Values2(0) & StringTable.GetResourceString(1191463)
                Case 7
                    label = objects(169).Values2(0) & StringTable.GetResourceString(1191484)
            End Select
        Else
            ' In this branch, index 2 reads object 171 rather than 169, and indexes 6 and 7 read
            ' object 168. Each result goes through CStr.
            Select Case index
                Case 0
                    value = CStr(objects(169).Values2(0))
                Case 1
                    value = CStr(objects(169).Values2(0))
                Case 2
                    value = CStr(objects(171).Values2(0))
                Case 3
                    value = CStr(objects(161).Values2(0))
                Case 4
                    value = CStr(objects(161).Values2(0))
                Case 5
                    value = CStr(objects(169).Values2(0))
                Case 6
                    value = CStr(objects(168).Values2(0))
                Case 7
                    value = CStr(objects(168).Values2(0))
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Only mode 0 writes anything. An optionCount of 0 fills labels(index) alone, and a count of 1
    ''' or 2 fills labels(index) and labels(index + 1). Any other mode or count leaves labels
    ''' untouched. For example, index 4 with count 2 sets labels(4) to GetMessage(101) and labels(5)
    ''' to GetMessage(102), so the array must reach index + 1.
    ''' </summary>
    Public Sub FillOptionLabels(ByVal mode As Integer, ByVal optionCount As Integer, ByVal index As Integer, ByRef labels() As String)

        Select Case mode
            Case 0

                Select Case optionCount
                    Case 0
                        labels(index) = GetMessage(100)
                    Case 1, 2
                        labels(index) = GetMessage(101)
                        labels(index + 1) = GetMessage(102)
                End Select

        End Select

    End Sub

End Module
