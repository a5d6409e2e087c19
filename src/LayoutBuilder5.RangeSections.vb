' Builds one group's section of a panel layout in three variants that share a column layout and
' differ in range box type, header texts and whether a trailing combo is added. Each builder
' derives x positions from fixed widths and writes shared header rows only when called for group
' 1. It then adds a label or group combo, a range box and option combos through the PanelContext,
' storing each returned text in the caller's lines array at the slot it was given. The panel's
' EndUpdate and BeginUpdate calls alternate, and every builder ends with BeginUpdate.
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports Pass2023.Spreads
Imports Pass2023.Arrays
Imports System.Math

Partial Module LayoutBuilder5

    ''' <summary>
    ''' Adds a section whose range box uses the Unbounded range type, followed by two option combos
    ''' and a trailing combo at lastX. itemIds and itemNames must each hold at least four entries,
    ''' since indices 0 to 3 are read unconditionally. The slot parameters choose where in lines
    ''' each control's returned text lands, so two sections given the same slots overwrite each
    ''' other's entries.
    ''' </summary>
    Private Sub AddUnboundedRangeSection(ByVal groupIndex As Integer, ByVal itemIds() As Integer, ByVal itemNames() As String, ByVal firstComboSlot As Integer, ByVal secondComboSlot As Integer, ByVal labelSlot As Integer, ByVal rangeSlot As Integer, ByVal spareSlot As Integer, ByVal lastComboSlot As Integer, ByRef lines() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim firstLabel, secondLabel, otherLabel, lastLabel, rangeLabel, comboValue As String
        Dim groupNames() As String
        Dim prefix As String
        Dim itemSpan As Int32
        Dim labelWidth As Int32
        Dim rowSpacing As Int32
        Dim titleX As Int32
        Dim labelX As Int32
        Dim comboX As Int32
        Dim rangeX As Int32
        Dim optionX As Int32
        Dim choiceX As Int32
        Dim lastX As Int32
        Dim rangeId As Int32
        Dim firstRangeId As Int32
        Dim otherRangeId As Int32
        ' itemIds(0) feeds the group combo, (1) the range box for group 1, (2) the range box for
        ' every other group, and (3) the trailing combo.
        Dim comboId As Int32 = itemIds(0)
        firstRangeId = itemIds(1)
        otherRangeId = itemIds(2)
        Dim lastId As Int32 = itemIds(3)
        firstLabel = itemNames(0)
        secondLabel = itemNames(1)
        otherLabel = itemNames(2)
        lastLabel = itemNames(3)
        ' itemSpan is passed as the last argument of each option combo and of the trailing combo;
        ' the range box gets 1 in that position.
        itemSpan = 3
        labelWidth = 70
        Dim optionWidth As Int32 = 100
        Dim rangeWidth As Int32 = 250
        Dim comboWidth As Int32 = 60
        titleX = 35
        labelX = titleX
        ' Columns are laid out left to right from fixed widths: labelX 35, comboX 35+70-4 = 101,
        ' rangeX 101+60+10 = 171, optionX 171+250+5 = 426, lastX 426+100+5 = 531, before the
        ' adjustment below.
        comboX = labelX + labelWidth - 4
        rangeX = comboX + comboWidth + 10
        optionX = rangeX + rangeWidth + 5
        choiceX = optionX
        lastX = optionX + optionWidth + 5
        ' choiceX is copied from optionX again after this call so the option combos use whatever
        ' optionX holds once the positions have been adjusted.
        Call MathHelper.AdjustPositions(optionX, lastX)
        choiceX = optionX
        rowSpacing = 50
        ' Group 1 takes the first name, group 2 the second, and every other index, including 0 or
        ' negatives, falls to the third.
        Select Case groupIndex
            Case 1 : rangeLabel = firstLabel
            Case 2 : rangeLabel = secondLabel
            Case Else : rangeLabel = otherLabel
        End Select
        ' The header rows go into fixed slots 220 to 226 and 211 to 218, so they are written once,
        ' on the group 1 call, and later groups leave them alone. Each block of rows sits between
        ' an EndUpdate and a BeginUpdate call; keep that alternation when adding or removing rows.
        If groupIndex = 1 Then
            lines(220) = panel.AddTitleLabel("", titleX)
            Call panel.EndUpdate()
            lines(221) = panel.AddTitleLabel(StringTable.GetResourceString(301338), comboX)
            lines(222) = panel.AddTitleLabel("", rangeX - 3)
            lines(223) = panel.AddTitleLabel("", optionX)
            lines(224) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            lines(225) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            lines(226) = panel.AddTitleLabel(StringTable.GetResourceString(21506), lastX)
            Call panel.BeginUpdate()
            lines(211) = panel.AddTitleLabel(StringTable.GetResourceString(977679), titleX)
            Call panel.EndUpdate()
            lines(212) = panel.AddTitleLabel(StringTable.GetResourceString(9798), comboX)
            lines(213) = panel.AddTitleLabel(StringTable.GetResourceString(202608), rangeX - 3)
            lines(214) = panel.AddTitleLabel(StringTable.GetResourceString(895889), optionX)
            lines(215) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(217) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(216) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(218) = panel.AddTitleLabel(StringTable.GetResourceString(1225761), lastX)
            Call panel.BeginUpdate()
        End If
        Dim listText As String
        Dim listParts() As String
        ' Entry 0 is a blank placeholder so group numbers 1 to 11 index their names directly; any
        ' groupIndex above 11 that reaches the non-group-1 branch throws an index-out-of-range
        ' exception.
        groupNames = New String(11) {"", StringTable.GetResourceString(247496), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' comboValue is read only in the non-group-1 branch, so in effect groups 2 and 3 get
        ' resource 21503 and groups 4 and above get resource 2675.
        If groupIndex <= 3 Then
            comboValue = StringTable.GetResourceString(21503)
        Else
            comboValue = StringTable.GetResourceString(2675)
        End If
        ' Group 1 gets plain labels instead of a combo, one of them at the fixed slot 76, and its
        ' prefix is the same resource text as groupNames(1).
        If groupIndex = 1 Then
            lines(labelSlot) = panel.AddLabel(groupNames(1), labelX, 0)
            Call panel.EndUpdate()
            lines(76) = panel.AddLabel(StringTable.GetResourceString(21503), labelX + labelWidth, 0)
            prefix = StringTable.GetResourceString(247496)
        Else
            ' For other groups the prefix ends with the group's name, which makes the composed
            ' texts of the controls below differ from group to group.
            prefix = StringTable.GetResourceString(1225448) & CStr(groupNames(groupIndex))
            ' The list text names this group's range slot and three combo slots, joined by
            ' resource 71756; with rangeSlot 40 and combo slots 41, 42, 43 the parts concatenate
            ' to 40, separator, 41, separator, 42, separator, 43 before FormatList wraps them.
            listParts = New String(6) {rangeSlot.ToString, StringTable.GetResourceString(71756), firstComboSlot.ToString, StringTable.GetResourceString(71756), secondComboSlot.ToString, StringTable.GetResourceString(71756), lastComboSlot.ToString}
            listText = StringTable.GetResourceString(912292) & panel.FormatList(String.Concat(listParts), "")
            listText = listText & StringTable.GetResourceString(312094)
            ' The group combo lands in labelSlot, the same slot that holds the plain label for
            ' group 1, and spans labelWidth from labelX.
            lines(labelSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225457) & CStr(groupNames(groupIndex)), comboValue, 75, comboId, listText, comboWidth, labelX, labelWidth)
            Call panel.EndUpdate()
        End If
        ' Group 1 uses itemIds(1); every other group shares itemIds(2), while the label chosen
        ' above still differs between group 2 and later groups.
        If groupIndex = 1 Then
            rangeId = firstRangeId
        Else
            rangeId = otherRangeId
        End If
        ' Every control's composed text is resource 311974, then the group prefix, then a suffix
        ' specific to that control.
        lines(rangeSlot) = panel.AddRangeBox(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225500), rangeLabel, 893, rangeId, "", rangeWidth, rangeX, 1)
        ' Both option combos sit at the same x, choiceX, and pass fixed numeric arguments instead
        ' of values from itemIds.
        lines(firstComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, 5558, "", optionWidth, choiceX, itemSpan)
        lines(secondComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", optionWidth, choiceX, itemSpan)
        ' The trailing combo is the only control placed at lastX and takes its label and id from
        ' the fourth entries of itemNames and itemIds.
        lines(lastComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225782), lastLabel, 1937, lastId, "", optionWidth, lastX, itemSpan)
        ' Ends the section with BeginUpdate, as the other two builders do.
        Call panel.BeginUpdate()
    End Sub

    ''' <summary>
    ''' Same layout and control sequence as AddUnboundedRangeSection, but with HR_No1 as the range
    ''' box type, different header texts at slots 226, 213 and 218, and a different suffix and
    ''' numeric argument on the trailing combo. The range box is added only for groups other than 1.
    ''' </summary>
    Private Sub AddHrNo1RangeSection(ByVal groupIndex As Integer, ByVal itemIds() As Integer, ByVal itemNames() As String, ByVal firstComboSlot As Integer, ByVal secondComboSlot As Integer, ByVal labelSlot As Integer, ByVal rangeSlot As Integer, ByVal spareSlot As Integer, ByVal lastComboSlot As Integer, ByRef lines() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim firstLabel, secondLabel, otherLabel, lastLabel, rangeLabel, comboValue As String
        Dim groupNames() As String
        Dim prefix As String
        Dim itemSpan As Int32
        Dim labelWidth As Int32
        Dim rowSpacing As Int32
        Dim titleX As Int32
        Dim labelX As Int32
        Dim comboX As Int32
        Dim rangeX As Int32
        Dim optionX As Int32
        Dim choiceX As Int32
        Dim lastX As Int32
        Dim rangeId As Int32
        Dim firstRangeId As Int32
        Dim otherRangeId As Int32
        Dim comboId As Int32 = itemIds(0)
        firstRangeId = itemIds(1)
        otherRangeId = itemIds(2)
        Dim lastId As Int32 = itemIds(3)
        firstLabel = itemNames(0)
        secondLabel = itemNames(1)
        otherLabel = itemNames(2)
        lastLabel = itemNames(3)
        itemSpan = 3
        labelWidth = 70
        Dim optionWidth As Int32 = 100
        Dim rangeWidth As Int32 = 250
        Dim comboWidth As Int32 = 60
        titleX = 35
        labelX = titleX
        comboX = labelX + labelWidth - 4
        rangeX = comboX + comboWidth + 10
        optionX = rangeX + rangeWidth + 5
        choiceX = optionX
        lastX = optionX + optionWidth + 5
        ' As in the Unbounded variant, choiceX is refreshed after the call so the option combos
        ' follow the adjusted optionX.
        Call MathHelper.AdjustPositions(optionX, lastX)
        choiceX = optionX
        rowSpacing = 50
        Select Case groupIndex
            Case 1 : rangeLabel = firstLabel
            Case 2 : rangeLabel = secondLabel
            Case Else : rangeLabel = otherLabel
        End Select
        If groupIndex = 1 Then
            lines(220) = panel.AddTitleLabel("", titleX)
            Call panel.EndUpdate()
            lines(221) = panel.AddTitleLabel(StringTable.GetResourceString(301338), comboX)
            lines(222) = panel.AddTitleLabel("", rangeX - 3)
            lines(223) = panel.AddTitleLabel("", optionX)
            lines(224) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            lines(225) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            ' Slots 226, 213 and 218 are the header rows whose texts differ from the Unbounded
            ' variant; every other header slot receives the same resource text.
            lines(226) = panel.AddTitleLabel(StringTable.GetResourceString(1225829), lastX)
            Call panel.BeginUpdate()
            lines(211) = panel.AddTitleLabel(StringTable.GetResourceString(977679), titleX)
            Call panel.EndUpdate()
            lines(212) = panel.AddTitleLabel(StringTable.GetResourceString(9798), comboX)
            lines(213) = panel.AddTitleLabel(StringTable.GetResourceString(1015225), rangeX - 3)
            lines(214) = panel.AddTitleLabel(StringTable.GetResourceString(895889), optionX)
            lines(215) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(217) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(216) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(218) = panel.AddTitleLabel(StringTable.GetResourceString(1225858), lastX)
            Call panel.BeginUpdate()
        End If
        Dim listText As String
        Dim listParts() As String
        groupNames = New String(11) {"", StringTable.GetResourceString(247496), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        If groupIndex <= 3 Then
            comboValue = StringTable.GetResourceString(21503)
        Else
            comboValue = StringTable.GetResourceString(2675)
        End If
        If groupIndex = 1 Then
            lines(labelSlot) = panel.AddLabel(groupNames(1), labelX, 0)
            Call panel.EndUpdate()
            lines(76) = panel.AddLabel(StringTable.GetResourceString(21503), labelX + labelWidth, 0)
            prefix = StringTable.GetResourceString(247496)
        Else
            prefix = StringTable.GetResourceString(1225448) & CStr(groupNames(groupIndex))
            listParts = New String(6) {rangeSlot.ToString, StringTable.GetResourceString(71756), firstComboSlot.ToString, StringTable.GetResourceString(71756), secondComboSlot.ToString, StringTable.GetResourceString(71756), lastComboSlot.ToString}
            listText = StringTable.GetResourceString(912292) & panel.FormatList(String.Concat(listParts), "")
            listText = listText & StringTable.GetResourceString(312094)
            lines(labelSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225457) & CStr(groupNames(groupIndex)), comboValue, 75, comboId, listText, comboWidth, labelX, labelWidth)
            Call panel.EndUpdate()
        End If
        If groupIndex = 1 Then
            rangeId = firstRangeId
        Else
            rangeId = otherRangeId
        End If
        ' For group 1 lines(rangeSlot) is left untouched, although the group 1 header row at
        ' rangeX - 3 is still written.
        If groupIndex <> 1 Then
            lines(rangeSlot) = panel.AddRangeBox(Pass2023.Enums._RangeType.HR_No1, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225877), rangeLabel, 893, rangeId, "", rangeWidth, rangeX, 1)
        End If
        lines(firstComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, 5558, "", optionWidth, choiceX, itemSpan)
        lines(secondComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", optionWidth, choiceX, itemSpan)
        ' Compared with the Unbounded variant, the trailing combo uses suffix resource 1225912 and
        ' numeric argument 4127, while it still takes lastLabel and lastId from the fourth
        ' entries.
        lines(lastComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225912), lastLabel, 4127, lastId, "", optionWidth, lastX, itemSpan)
        Call panel.BeginUpdate()
    End Sub

    ''' <summary>
    ''' Builds the Corr_GT0_LT1 variant, which has no trailing combo, so it takes no lastComboSlot
    ''' and reads only three entries each from itemIds and itemNames. The range box is 270 wide, and
    ''' no position adjustment call is made, so optionX keeps its computed value.
    ''' </summary>
    Private Sub AddCorrelationSection(ByVal groupIndex As Integer, ByVal itemIds() As Integer, ByVal itemNames() As String, ByVal firstComboSlot As Integer, ByVal secondComboSlot As Integer, ByVal labelSlot As Integer, ByVal rangeSlot As Integer, ByVal spareSlot As Integer, ByRef lines() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim firstLabel, secondLabel, otherLabel, rangeLabel, comboValue As String
        Dim groupNames() As String
        Dim prefix As String
        Dim itemSpan, labelWidth, rowSpacing, titleX, labelX, comboX, rangeX, optionX, choiceX, rangeId, firstRangeId, otherRangeId As Int32
        Dim comboId As Int32 = itemIds(0)
        firstRangeId = itemIds(1)
        otherRangeId = itemIds(2)
        firstLabel = itemNames(0)
        secondLabel = itemNames(1)
        otherLabel = itemNames(2)
        itemSpan = 3
        labelWidth = 70
        Dim optionWidth As Int32 = 100
        ' The wider range box moves the option column: rangeX stays 171, and optionX becomes
        ' 171+270+5 = 446.
        Dim rangeWidth As Int32 = 270
        Dim comboWidth As Int32 = 60
        titleX = 35
        labelX = titleX
        comboX = labelX + labelWidth - 4
        rangeX = comboX + comboWidth + 10
        optionX = rangeX + rangeWidth + 5
        choiceX = optionX
        rowSpacing = 50
        Select Case groupIndex
            Case 1 : rangeLabel = firstLabel
            Case 2 : rangeLabel = secondLabel
            Case Else : rangeLabel = otherLabel
        End Select
        ' Only header slots 220 to 225 and 211 to 217 are written here, because there is no
        ' trailing combo column to head.
        If groupIndex = 1 Then
            lines(220) = panel.AddTitleLabel("", titleX)
            Call panel.EndUpdate()
            lines(221) = panel.AddTitleLabel(StringTable.GetResourceString(301338), comboX)
            lines(222) = panel.AddTitleLabel("", rangeX - 3)
            lines(223) = panel.AddTitleLabel("", optionX)
            lines(224) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            lines(225) = panel.AddTitleLabel(StringTable.GetResourceString(301357), optionX)
            Call panel.BeginUpdate()
            lines(211) = panel.AddTitleLabel(StringTable.GetResourceString(977679), titleX)
            Call panel.EndUpdate()
            lines(212) = panel.AddTitleLabel(StringTable.GetResourceString(9798), comboX)
            lines(213) = panel.AddTitleLabel(StringTable.GetResourceString(1225969), rangeX - 3)
            lines(214) = panel.AddTitleLabel(StringTable.GetResourceString(895889), optionX)
            lines(215) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(217) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            lines(216) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), optionX)
            Call panel.BeginUpdate()
        End If
        Dim listText As String
        Dim listParts() As String
        groupNames = New String(11) {"", StringTable.GetResourceString(247496), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        If groupIndex <= 3 Then
            comboValue = StringTable.GetResourceString(21503)
        Else
            comboValue = StringTable.GetResourceString(2675)
        End If
        If groupIndex = 1 Then
            lines(labelSlot) = panel.AddLabel(groupNames(1), labelX, 0)
            Call panel.EndUpdate()
            lines(76) = panel.AddLabel(StringTable.GetResourceString(21503), labelX + labelWidth, 0)
            prefix = StringTable.GetResourceString(247496)
        Else
            prefix = StringTable.GetResourceString(1225448) & CStr(groupNames(groupIndex))
            ' With no trailing combo, the list text names just the range slot and the two option
            ' combo slots, giving five parts and two separators.
            listParts = New String(4) {rangeSlot.ToString, StringTable.GetResourceString(71756), firstComboSlot.ToString, StringTable.GetResourceString(71756), secondComboSlot.ToString}
            listText = StringTable.GetResourceString(912292) & panel.FormatList(String.Concat(listParts), "")
            listText = listText & StringTable.GetResourceString(312094)
            lines(labelSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225457) & CStr(groupNames(groupIndex)), comboValue, 75, comboId, listText, comboWidth, labelX, labelWidth)
            Call panel.EndUpdate()
        End If
        If groupIndex = 1 Then
            rangeId = firstRangeId
        Else
            rangeId = otherRangeId
        End If
        ' The range box is added for every group here, including group 1, using the same id
        ' selection as the other variants.
        lines(rangeSlot) = panel.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1226006), rangeLabel, 893, rangeId, "", rangeWidth, rangeX, 1)
        lines(firstComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, 5558, "", optionWidth, choiceX, itemSpan)
        lines(secondComboSlot) = panel.AddComboButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & prefix & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", optionWidth, choiceX, itemSpan)
        ' Final BeginUpdate closes the section, as in the other two builders.
        panel.BeginUpdate()
    End Sub

End Module
