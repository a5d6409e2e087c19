' Builds input pages for a set of numbered procedures. BuildPage picks a layout from the procedure
' id, resizes the caller's field array, and fills chosen slots with the strings returned by
' PanelContext builder calls. Every caption comes from StringTable.GetResourceString by numeric
' id. Two private helpers serve only case 323: BuildLevelList makes an 18-entry cumulative list,
' and AddStageControls adds four combo boxes per stage and appends their slot numbers to an array
' that BuildPage passes to AddRow. Each case runs as an ordered script against one panel object.
' AddPanel, SaveCursor/RestoreCursor, SetPosition and the EndUpdate/BeginUpdate pairs mark where
' that order matters.
Imports Pass2023.Enums

Module ScreenDefinitions
    ''' <summary>
    ''' Returns one string of 18 entries, longest first. Entry k is the concatenation of the first k
    ''' pieces, so each shorter entry is a leading part of the longer one above it. The entries are
    ''' joined by resource 39637, the same joiner that case 321 uses between list parts, and the
    ''' string ends with resource 312094. The result goes straight to BuildListControl in case 323
    ''' without passing through FormatList.
    ''' </summary>
    Private Function BuildLevelList() As String
        Dim result As String = ""
        Dim prefix18 As String
        Dim prefix17 As String
        Dim prefix16 As String
        Dim prefix15 As String
        Dim prefix14 As String
        Dim prefix13 As String
        Dim prefix12 As String
        Dim prefix11 As String
        Dim prefix10 As String
        Dim prefix09 As String
        Dim prefix08 As String
        Dim prefix07 As String
        Dim prefix06 As String
        Dim prefix05 As String
        Dim prefix04 As String
        Dim prefix03 As String
        Dim prefix02 As String
        Dim prefix01 As String
        Dim suffix As String
        ' The shared suffix is appended only to pieces 10 through 18. Pieces 1 through 9 are used
        ' bare. As a result, entry k for k of 10 or more contains the suffix k - 9 times. For
        ' example, entry 12 carries it after piece 10, piece 11 and piece 12, which is three
        ' times.
        suffix = StringTable.GetResourceString(1025386)
        Dim piece18 As String = StringTable.GetResourceString(1025429) + suffix
        Dim piece17 As String = StringTable.GetResourceString(1025480) + suffix
        Dim piece16 As String = StringTable.GetResourceString(1025531) + suffix
        Dim piece15 As String = StringTable.GetResourceString(1025582) + suffix
        Dim piece14 As String = StringTable.GetResourceString(1025633) + suffix
        Dim piece13 As String = StringTable.GetResourceString(1025684) + suffix
        Dim piece12 As String = StringTable.GetResourceString(1025735) + suffix
        Dim piece11 As String = StringTable.GetResourceString(1025786) + suffix
        Dim piece10 As String = StringTable.GetResourceString(1025839) + suffix
        ' Pieces 09 down to 01 are fetched in descending order but get no suffix. Only the
        ' ascending concatenation below fixes their position in each entry.
        Dim piece09 As String = StringTable.GetResourceString(1025892)
        Dim piece08 As String = StringTable.GetResourceString(1025945)
        Dim piece07 As String = StringTable.GetResourceString(1025998)
        Dim piece06 As String = StringTable.GetResourceString(1026051)
        Dim piece05 As String = StringTable.GetResourceString(1026104)
        Dim piece04 As String = StringTable.GetResourceString(1026157)
        Dim piece03 As String = StringTable.GetResourceString(1026210)
        Dim piece02 As String = StringTable.GetResourceString(1026263)
        Dim piece01 As String = StringTable.GetResourceString(1026316)
        ' The prefixes are built in full from piece01 each time rather than extended one from
        ' another. The order piece01, piece02, and so on must stay ascending in every line, or the
        ' entries stop being leading parts of one another.
        prefix18 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17 & piece18
        prefix17 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17
        prefix16 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16
        prefix15 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15
        prefix14 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14
        prefix13 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13
        prefix12 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12
        prefix11 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11
        prefix10 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10
        prefix09 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09
        prefix08 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08
        prefix07 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07
        prefix06 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06
        prefix05 = piece01 & piece02 & piece03 & piece04 & piece05
        prefix04 = piece01 & piece02 & piece03 & piece04
        prefix03 = piece01 & piece02 & piece03
        prefix02 = piece01 & piece02
        prefix01 = piece01
        ' Assembles prefix18, then prefix17, and so on down to prefix01, with resource 39637
        ' between each pair, for 17 joiners in all. For example, the third entry from the end is
        ' piece01 & piece02 & piece03. The closing resource 312094 appears once, after prefix01
        ' only. Adding or removing a level means changing both the prefix lines and this chain.
        result = prefix18 + StringTable.GetResourceString(39637) + prefix17 + StringTable.GetResourceString(39637) + prefix16 + StringTable.GetResourceString(39637) + prefix15 + StringTable.GetResourceString(39637) + prefix14 + StringTable.GetResourceString(39637) + prefix13 + StringTable.GetResourceString(39637) + prefix12 + StringTable.GetResourceString(39637) + prefix11 + StringTable.GetResourceString(39637) + prefix10 + StringTable.GetResourceString(39637) + prefix09 + StringTable.GetResourceString(39637) + prefix08 + StringTable.GetResourceString(39637) + prefix07 + StringTable.GetResourceString(39637) + prefix06 + StringTable.GetResourceString(39637) + prefix05 + StringTable.GetResourceString(39637) + prefix04 + StringTable.GetResourceString(39637) + prefix03 + StringTable.GetResourceString(39637) + prefix02 + StringTable.GetResourceString(39637) + prefix01 + StringTable.GetResourceString(312094)
        BuildLevelList = result
    End Function
    ''' <summary>
    ''' Adds one stage row to the case 323 page: a leading combo and three value combos. It writes
    ''' them into fields at slots computed from stage, and appends those four slot numbers to
    ''' rowIndexes. It is called with stage 1 to 20 in order, because stage 1 creates the column
    ''' headers and saves the cursor, and stage 11 restores it. The slot ranges are 91..110,
    ''' 111..130, 171..190 and 191..210. They do not overlap for stages 1 to 20, but stage 21 would
    ''' give label slot 111 and overwrite stage 1's first value combo.
    ''' </summary>
    Private Sub AddStageControls(ByVal stage As Integer, ByRef fields() As String, ByRef panel As PanelBuilder.PanelContext, ByRef rowIndexes() As Integer)
        Dim stageKey As String
        Dim labelIndex, firstIndex, secondIndex, thirdIndex As Integer
        Dim columnOffset, columnShift As Integer
        Dim labelSpan As Integer
        Dim valueSpan As Integer
        Dim rowTop, valueStart, labelLeft, valueLeft, headerLeft, lastIndex, helpId As Integer
        Dim controlTop As Integer
        ' Layout numbers shared by every stage. Combos use top 110, the leading combo spans 34 and
        ' the value combos span 3. headerLeft = 30 + 40 = 70 positions the first column title, and
        ' valueLeft = 190 positions the value combos and their titles.
        labelSpan = 34
        valueSpan = 3
        controlTop = 110
        rowTop = 15
        labelLeft = 30
        headerLeft = labelLeft + 40
        valueLeft = 190
        valueStart = valueLeft
        helpId = 3405
        ' The per-stage key is resource 3465 followed by the stage number. It is embedded twice in
        ' the leading combo's caption and once in each value combo's caption, so every stage gets
        ' distinct caption strings.
        stageKey = StringTable.GetResourceString(3465) + stage.ToString
        ' Slot numbers are fixed bases plus stage. For stage 12 these give label 102, first 122,
        ' second 182 and third 202. Case 323 writes its other controls to slots outside 91..130
        ' and 171..210, and the values 135 to 137 it places in fieldIndexes also fall outside
        ' these ranges.
        labelIndex = 90 + stage
        firstIndex = 110 + stage
        secondIndex = 170 + stage
        thirdIndex = 190 + stage
        columnOffset = 0
        ' Stages 11 to 20 form a second column shifted right by 290. For stage 12 the leading
        ' combo's x is 30 + 8 + 290 = 328, and the value combos' x is 190 + 290 = 480. For stages
        ' 1 to 10 those are 38 and 190.
        columnShift = 290
        If stage > 10 Then
            columnOffset = columnShift
        End If
        ' Only stage 1 writes the column titles: slots 74 to 77 for the left column and 85 to 88
        ' for the right, with the right copies shifted by 290. The same four resource captions are
        ' used in both columns.
        If stage = 1 Then
            fields(74) = panel.AddTitleLabel(StringTable.GetResourceString(1026369), headerLeft)
            ' The first title is added before EndUpdate and the other three after it, with
            ' BeginUpdate closing the group. AddStageControls and BuildPage both use this pattern
            ' of one control, then EndUpdate, then its companions, then BeginUpdate.
            panel.EndUpdate()
            fields(75) = panel.AddTitleLabel(StringTable.GetResourceString(895889), valueLeft)
            fields(76) = panel.AddTitleLabel(StringTable.GetResourceString(1026386), valueLeft)
            fields(77) = panel.AddTitleLabel(StringTable.GetResourceString(1026409), valueLeft)
            fields(85) = panel.AddTitleLabel(StringTable.GetResourceString(1026369), headerLeft + columnShift)
            fields(86) = panel.AddTitleLabel(StringTable.GetResourceString(895889), valueLeft + columnShift)
            fields(87) = panel.AddTitleLabel(StringTable.GetResourceString(1026386), valueLeft + columnShift)
            fields(88) = panel.AddTitleLabel(StringTable.GetResourceString(1026409), valueLeft + columnShift)
            panel.BeginUpdate()
        End If
        ' The cursor is saved after the titles are added and before stage 1's row. The
        ' RestoreCursor at stage 11 returns to this point, so the second column's first row starts
        ' where stage 1's row started, and only the 290 x offset separates them.
        If stage = 1 Then
            panel.SaveCursor()
        End If
        ' This relies on stage 1 having already run SaveCursor on the same panel. Calling
        ' AddStageControls with stage 11 first, or skipping stage 1, leaves nothing from this
        ' routine to restore.
        If stage = 11 Then
            panel.RestoreCursor()
        End If
        ' The leading combo's default value is the stage number as text. Its caption is resource
        ' 311974, then the stage key, then resource 1026436, then the stage key again.
        fields(labelIndex) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) + stageKey + StringTable.GetResourceString(1026436) + stageKey, stage.ToString, 296, 3092, "", controlTop, labelLeft + 8 + columnOffset, labelSpan)
        panel.EndUpdate()
        ' The three value combos share x position, span and top, and differ only in caption
        ' suffix, default text and the two numeric ids. They sit inside the EndUpdate/BeginUpdate
        ' bracket after the leading combo, like the title group above.
        fields(firstIndex) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) + stageKey + StringTable.GetResourceString(1026461), StringTable.GetResourceString(21503), 1934, 3091, "", controlTop, valueLeft + columnOffset, valueSpan)
        fields(secondIndex) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) + stageKey + StringTable.GetResourceString(1026492), StringTable.GetResourceString(2681), 1937, 2133, "", controlTop, valueLeft + columnOffset, valueSpan)
        fields(thirdIndex) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) + stageKey + StringTable.GetResourceString(896017), StringTable.GetResourceString(2678), 1938, 2134, "", controlTop, valueLeft + columnOffset, valueSpan)
        panel.BeginUpdate()
        ' A Nothing array counts as having upper bound -1. The first call, with stageRows still
        ' unassigned, therefore writes positions 0 to 3. For stage 1 those hold 91, 111, 171 and
        ' 191, and for stage 2 positions 4 to 7 hold 92, 112, 172 and 192.
        lastIndex = If(rowIndexes IsNot Nothing, rowIndexes.GetUpperBound(0), -1)
        ' ReDim Preserve allocates a new array. rowIndexes is passed ByRef so that the caller's
        ' variable sees the grown array. After 20 calls it holds 80 slot numbers grouped four per
        ' stage, in stage order.
        ReDim Preserve rowIndexes(lastIndex + 4)
        rowIndexes(lastIndex + 1) = labelIndex
        rowIndexes(lastIndex + 2) = firstIndex
        rowIndexes(lastIndex + 3) = secondIndex
        rowIndexes(lastIndex + 4) = thirdIndex
    End Sub
    ''' <summary>
    ''' Fills the page for procedureId and returns the title, the highest field slot and the field
    ''' strings through the ByRef arguments. An id not listed below changes none of pageTitle,
    ''' lastIndex or fields, and adds nothing to panel. Each case sets pageTitle to resource 878039.
    ''' </summary>
    Public Sub BuildPage(ByRef procedureId As Integer, ByRef pageTitle As String, ByRef lastIndex As Integer, ByRef fields() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim kappaCaptions As PanelBuilder.PassSectionWriter
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        Dim stageCaptions As PanelBuilder.PassSectionWriter
        Dim stageRows() As Integer
        Dim toolLeft As Integer
        Dim listPart1, listPart2, listPart3, listPart4, listText, levelList, spacingList, termC, termB, termA, boundaryList, headerText As String
        Dim panelHeight As Integer
        ' Every case follows the same outline. First come a main panel with a summary, section
        ' labels and range inputs, then a second panel of check boxes and list items, then small
        ' buttons, then a third panel of list options and combo boxes arranged in two columns.
        Select Case procedureId
            ' Case 25 uses slots up to 308. lastIndex must stay at least as large as the highest
            ' slot written in a case, because fields is reallocated to exactly 0..lastIndex and a
            ' larger index throws IndexOutOfRangeException.
            Case 25
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 308
                ' ReDim without Preserve drops whatever the caller passed in fields. Only the
                ' slots written below hold builder results, and every other slot is Nothing.
                ReDim fields(lastIndex)
                panel.AddPanel(248, 270, True)
                fields(1) = panel.BuildSummary(0, 1597, panel.FormatList(StringTable.GetResourceString(1026527), ""))
                fields(303) = panel.AddSectionLabel(StringTable.GetResourceString(1017482))
                fields(164) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1026574), StringTable.GetResourceString(1017568), 120)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2992)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(2) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(4) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1026622), StringTable.GetResourceString(21503), 519, 2993)
                fields(308) = panel.AddSectionLabel(StringTable.GetResourceString(819812))
                fields(306) = panel.AddNote(StringTable.GetResourceString(1026687))
                fields(5) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1026698), StringTable.GetResourceString(89543), 545, 2994)
                fields(307) = panel.AddNote(StringTable.GetResourceString(1026719))
                fields(6) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1026770), StringTable.GetResourceString(21503), 545, 2995)
                fields(302) = panel.AddNote(StringTable.GetResourceString(1026833))
                fields(7) = panel.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1026892), StringTable.GetResourceString(1026915))
                ' Slots 8 and 163 are two StdDevRange inputs with identical position arguments,
                ' panel.BaseTop + 10 and panel.OffsetBase - 10. Slot 163 is added inside the
                ' EndUpdate/BeginUpdate bracket that follows slot 8.
                fields(8) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1026982), StringTable.GetResourceString(21503), 545, 2996, "", 0, panel.BaseTop + 10, panel.OffsetBase - 10)
                panel.EndUpdate()
                fields(163) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1027041), StringTable.GetResourceString(21503), 545, 2998, "", 0, panel.BaseTop + 10, panel.OffsetBase - 10)
                panel.BeginUpdate()
                ' The second panel holds the check boxes and list items. The check boxes come from
                ' a fixed sequence of calls shared by all cases, so only the slot numbers they
                ' land in vary.
                panel.AddPanel(185, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The number passed to AddNumberedCheckBox matches the slot that receives
                ' AddNumberedList's result two lines later: 112 here and in cases 26 to 320, and
                ' 46 in cases 321 and 323. The two must be changed together.
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddNumberedList()
                panel.BeginUpdate()
                ' ParseFieldValues receives fields after the summary, range inputs and numbered
                ' list are stored, and before the five check boxes below. Cases 25 to 321 all pass
                ' ProcedureType.OneGroupNAlt, while case 323 passes GroupSetRate with an extra
                ' index structure.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                ' The five check boxes are added in the order First, Third, Fourth, Second, Fifth
                ' in every case. The slots vary: first goes to 161 or 162, and fourth goes to 305,
                ' 309 or 311, depending on which slots the case already uses.
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(305) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(145, 60)
                ' List items pass 5, 3361 and 2331, and the matching list options on the third
                ' panel pass 5, 3361 and 2332. Only the caption resource and the slot change from
                ' one call to the next.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1027114), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1027157), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The last argument to AddSmallButtons is repeated as the second argument of the
                ' next AddPanel in every case: 150 or 160. Keep the two equal when changing
                ' either.
                PanelBuilder.AddSmallButtons(1596, fields, panel, 150)
                panel.AddPanel(170, 150)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(140, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1027114), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                ' The combo boxes are laid out in two columns. The cursor is saved before the
                ' first column, restored after it, and then SetPosition moves to the second
                ' column's x, y and width. Combos added after SetPosition form the second column.
                panel.SaveCursor()
                panel.SetSize(115, 140)
                fields(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027200), StringTable.GetResourceString(846552))
                fields(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                fields(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                fields(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027241), StringTable.GetResourceString(1018571))
                panel.RestoreCursor()
                panel.SetPosition(325, 135, 140)
                fields(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027290), StringTable.GetResourceString(1026698))
                fields(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027311), StringTable.GetResourceString(1027336))
                fields(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027363), StringTable.GetResourceString(1027388))
                fields(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1027415), StringTable.GetResourceString(1027438))
            ' Cases 26, 316 and 317 share one layout that uses slots up to 309. They differ only
            ' in the main panel height and in the section label and input stored in slots 305 and
            ' 6.
            Case 26, 316, 317
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 309
                ReDim fields(lastIndex)
                ' The main panel height depends on the procedure: 188 for 26, 258 for 316 and 236
                ' for 317.
                Select Case procedureId
                    Case 26
                        panel.AddPanel(188, 270, True)
                    Case 316
                        panel.AddPanel(258, 270, True)
                    Case 317
                        panel.AddPanel(236, 270, True)
                End Select
                fields(1) = panel.BuildSummary(2, 1598, panel.FormatList(StringTable.GetResourceString(1021514), ""), 250)
                fields(304) = panel.AddSectionLabel(StringTable.GetResourceString(1017482))
                fields(306) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(5) = panel.AddRangeInput(_RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(900355), 309, 1027)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(2) = panel.AddRangeInput(_RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 3433)
                fields(307) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1027479), StringTable.GetResourceString(841744), 1562, 3395)
                ' For 316 and 317 the trailing argument of the slot 6 input repeats that case's
                ' panel height, 258 or 236. Case 26 passes no position arguments. A change to a
                ' height above should be matched here.
                Select Case procedureId
                    Case 26
                        fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1027530))
                        fields(6) = panel.AddRangeInput(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1027587), StringTable.GetResourceString(89543), 1599, 3101)
                    Case 316
                        fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1027634)) : fields(6) = panel.AddRangeInput(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1027723), StringTable.GetResourceString(89543), 1599, 3101, "", 0, 0, 258)
                    Case 317
                        fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1027802)) : fields(6) = panel.AddRangeInput(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1027887), StringTable.GetResourceString(89543), 1599, 3101, "", 0, 0, 236)
                End Select
                panel.AddPanel(185, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddNumberedList()
                panel.BeginUpdate()
                ' From here to the end of the case, the steps are the same as in cases 318 to 320,
                ' apart from the caption ids and the extra items that those cases add.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(1601, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(145, 60)
                ' Each of the three list options uses the same caption resource as one of the list
                ' items on the second panel: 1012633, 1021383 and 994082.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(994082), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(120, 140)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1027962), 1602, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021903), StringTable.GetResourceString(1027995), 1603, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028016), StringTable.GetResourceString(1028049), 1604, 1132)
            ' Case 318 repeats the 26 layout with a 230 high main panel. It adds a Prop01 input in
            ' slot 7, a fourth list item and option in slots 31 and 32, and a sixth combo in slot
            ' 156.
            Case 318
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 309
                ReDim fields(lastIndex)
                panel.AddPanel(230, 270, True)
                fields(1) = panel.BuildSummary(2, 1598, panel.FormatList(StringTable.GetResourceString(1021514), ""), 250)
                fields(304) = panel.AddSectionLabel(StringTable.GetResourceString(1017482))
                fields(306) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(5) = panel.AddRangeInput(_RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(900355), 309, 1027)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(2) = panel.AddRangeInput(_RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(315842), 1562, 3432)
                fields(307) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1027479), StringTable.GetResourceString(315842), 1562, 3395)
                fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1028052))
                fields(6) = panel.AddRangeInput(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1028099), StringTable.GetResourceString(317669), 1599, 3101)
                fields(7) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1028176), StringTable.GetResourceString(317669), 341, 3430)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddNumberedList()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                fields(31) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(1959, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(994082), 5, 3361, 2332, 0, 0, 0)
                fields(32) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(120, 140)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1027962), 1602, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021903), StringTable.GetResourceString(1027995), 1603, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028016), StringTable.GetResourceString(1028049), 1604, 1132)
                fields(156) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028245), StringTable.GetResourceString(86682), 1880, 1132)
            ' Case 319 uses a 212 high main panel. It adds a second list control in slot 32, with
            ' its section label in slot 31, and an N_GE2 input in slot 7. Its combos split four
            ' and three across the two columns.
            Case 319
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 309
                ReDim fields(lastIndex)
                panel.AddPanel(212, 270, True)
                fields(1) = panel.BuildSummary(2, 2034, panel.FormatList(StringTable.GetResourceString(1028272), ""), 210)
                fields(31) = panel.AddSectionLabel(StringTable.GetResourceString(1028307))
                fields(32) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1028400), 0, 2033, 3431, "", 200)
                fields(306) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(5) = panel.AddRangeInput(_RangeType.N_GE4, StringTable.GetResourceString(937245), StringTable.GetResourceString(900355), 309, 1027)
                fields(7) = panel.AddRangeInput(_RangeType.N_GE2, StringTable.GetResourceString(1000378), StringTable.GetResourceString(1000437), 2037, 3393)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(2) = panel.AddRangeInput(_RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 2038, 3432)
                fields(307) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1027479), StringTable.GetResourceString(841744), 2038, 3395)
                fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1028435))
                fields(6) = panel.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1028514), StringTable.GetResourceString(89543), 2038, 3394)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddNumberedList()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2035, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(994082), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(120, 140)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1028583), 2040, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000623), StringTable.GetResourceString(74384), 1506, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028600), StringTable.GetResourceString(105471), 1603, 1132)
                panel.RestoreCursor()
                ' The second column here starts at x 335 and y 80, and holds combos 156, 154 and
                ' 155 in that order.
                panel.SetPosition(335, 80, 140)
                fields(156) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028623), StringTable.GetResourceString(1028644), 1798, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028663), StringTable.GetResourceString(388532), 2039, 1132)
                fields(155) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028680), StringTable.GetResourceString(276833), 2032, 1132)
            ' Case 320 follows 319 without the extra list control. Its slot 6 input uses range
            ' type Corr_GT0_LT1, and its second combo column is 132 wide instead of 140.
            Case 320
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 309
                ReDim fields(lastIndex)
                panel.AddPanel(198, 270, True)
                fields(1) = panel.BuildSummary(2, 2034, panel.FormatList(StringTable.GetResourceString(1028272), ""), 210)
                fields(31) = panel.AddSectionLabel(StringTable.GetResourceString(1017482))
                fields(306) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(5) = panel.AddRangeInput(_RangeType.N_GE4, StringTable.GetResourceString(937245), StringTable.GetResourceString(900355), 309, 1027)
                fields(7) = panel.AddRangeInput(_RangeType.N_GE2, StringTable.GetResourceString(1028703), StringTable.GetResourceString(1028748), 2047, 3396)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(2) = panel.AddRangeInput(_RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 2038, 3432)
                fields(307) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1028775), StringTable.GetResourceString(841744), 2038, 3395)
                fields(305) = panel.AddSectionLabel(StringTable.GetResourceString(1028828))
                fields(6) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1028897), StringTable.GetResourceString(89543), 2038, 3434)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddNumberedList()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(1028958), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2045, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(1028958), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(120, 140)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1028995), 2044, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000623), StringTable.GetResourceString(74384), 1506, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028600), StringTable.GetResourceString(105471), 1603, 1132)
                panel.RestoreCursor()
                panel.SetPosition(335, 80, 132)
                fields(156) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1029022), StringTable.GetResourceString(1029045), 2046, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1029066), StringTable.GetResourceString(1029073), 2043, 1132)
                fields(155) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1029078), StringTable.GetResourceString(276833), 2032, 1132)
            ' Case 321 uses slots up to 311 and keeps its numbered list in slot 46 instead of 112.
            ' Slots 7, 5 and 8 take the confidence, count and correlation inputs.
            Case 321
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 311
                ReDim fields(lastIndex)
                panel.AddPanel(185, 273, True)
                fields(1) = panel.BuildSummary(2, 2034, panel.FormatList(StringTable.GetResourceString(1029099), ""), 210)
                fields(309) = panel.AddSectionLabel(StringTable.GetResourceString(1017482))
                fields(10) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1029140), 140)
                fields(38) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(7) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(301357))
                fields(5) = panel.AddRangeInput(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(892374), 351, 1027)
                fields(292) = panel.AddSectionLabel(StringTable.GetResourceString(967014))
                fields(8) = panel.AddRangeInput(_RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 2038, 3432)
                fields(307) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1029161), StringTable.GetResourceString(841744), 2038, 3439)
                fields(294) = panel.AddSectionLabel(StringTable.GetResourceString(1029212))
                ' One x position, 604, is shared by the Kappa button and both InputSpreadsheet
                ' buttons so that they line up. Slots 40 and 45 receive identical spreadsheet
                ' buttons.
                toolLeft = 604
                fields(41) = panel.BuildToolButton(_ToolButton.Kappa, toolLeft, 3445)
                listPart1 = StringTable.GetResourceString(1029249)
                listPart2 = StringTable.GetResourceString(1029304)
                listPart3 = StringTable.GetResourceString(1029359)
                listPart4 = StringTable.GetResourceString(1029402)
                ' The four parts are joined with the same resource 39637 separator that
                ' BuildLevelList uses, and the result goes through FormatList before the list
                ' control receives it.
                listText = panel.FormatList(listPart1 & StringTable.GetResourceString(39637) & listPart2 & StringTable.GetResourceString(39637) & listPart3 & StringTable.GetResourceString(39637) & listPart4, "")
                fields(32) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1029449), 0, 2053, 3438, listText, 330)
                fields(43) = panel.AddNote(StringTable.GetResourceString(1029502))
                fields(44) = panel.AddNote(StringTable.GetResourceString(1029563))
                fields(35) = panel.AddNote(StringTable.GetResourceString(1029624))
                fields(42) = panel.AddNote(StringTable.GetResourceString(1029707))
                fields(40) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, toolLeft, 3353)
                fields(45) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, toolLeft, 3353)
                fields(9) = panel.AddRangeInput(_RangeType.Corr_Kappa_NE0, StringTable.GetResourceString(1029798), StringTable.GetResourceString(892473), 1310, 3442)
                fields(39) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1029833), StringTable.GetResourceString(892473), 1310, 3440)
                fields(33) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1029884), StringTable.GetResourceString(892473), 1310, 3441)
                fields(4) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1029935), 0, 2048, 3443, StringTable.GetResourceString(1029988), 210)
                fields(6) = panel.BuildCodedControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(1030007), StringTable.GetResourceString(892645), 2050, 3436)
                fields(3) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1030048), StringTable.GetResourceString(892664), 2051, 3437)
                fields(36) = panel.BuildCodedControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(1030007), StringTable.GetResourceString(892645), 2050, 3444)
                panel.AddPanel(126, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box and numbered list use slot 46 here, as in case 323. Slot
                ' 46 does not conflict with the other slots this case writes.
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddNumberedList()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(311) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(892687), 5, 3361, 2331, 0, 0, 0)
                fields(118) = panel.AddListItem(StringTable.GetResourceString(892712), 5, 3361, 2331, 0, 0, 0)
                fields(30) = panel.AddListItem(StringTable.GetResourceString(1030103), 5, 3361, 2331, 0, 0, 0)
                fields(48) = panel.AddListItem(StringTable.GetResourceString(1030118), 5, 3361, 2331, 0, 0, 0)
                fields(49) = panel.AddListItem(StringTable.GetResourceString(1030129), 5, 3361, 2331, 0, 0, 0)
                fields(56) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' All five caption ids are set to 2057. They are passed through this structure to
                ' the AddSmallButtons overload that takes it, with 0 in place of the single id
                ' that the earlier cases pass.
                kappaCaptions.CaptionId01 = 2057
                kappaCaptions.CaptionId02 = 2057
                kappaCaptions.CaptionId03 = 2057
                kappaCaptions.CaptionId04 = 2057
                kappaCaptions.CaptionId05 = 2057
                PanelBuilder.AddSmallButtons(0, kappaCaptions, fields, panel, 150)
                panel.AddPanel(170, 150)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(126, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(26) = panel.AddListOption(StringTable.GetResourceString(892687), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1030144), 5, 3361, 2332, 0, 0, 0)
                fields(31) = panel.AddListOption(StringTable.GetResourceString(1030103), 5, 3361, 2332, 0, 0, 0)
                fields(57) = panel.AddListOption(StringTable.GetResourceString(1030118), 5, 3361, 2332, 0, 0, 0)
                fields(58) = panel.AddListOption(StringTable.GetResourceString(1030129), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(126, 140)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1030159), StringTable.GetResourceString(1030178), 44, 1132)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892687), StringTable.GetResourceString(86682), 1307, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1306, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1030195), StringTable.GetResourceString(264362), 1507, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1028600), StringTable.GetResourceString(276842), 1603, 1132)
                fields(155) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892712), StringTable.GetResourceString(942587), 1304, 1132)
                fields(156) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(103237), StringTable.GetResourceString(1030220), 2054, 1132)
                fields(157) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(103192), StringTable.GetResourceString(1030225), 2055, 1132)
                fields(158) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(847551), StringTable.GetResourceString(165187), 2056, 1132)
            ' Case 323 uses slots up to 311. It fills the main panel with level, spacing and
            ' boundary lists, five range inputs and a grid of 20 stage rows built by
            ' AddStageControls.
            Case 323
                pageTitle = StringTable.GetResourceString(878039)
                lastIndex = 311
                ReDim fields(lastIndex)
                ' panelHeight 205 is used both for AddPanel and as the trailing argument of slots
                ' 40, 41, 65, 66 and 67. Changing it in one place keeps them in step.
                panelHeight = 205
                panel.AddPanel(panelHeight, 273, True)
                headerText = StringTable.GetResourceString(1030230)
                fields(1) = panel.BuildSummary(1, 2063, headerText)
                fields(38) = panel.AddSectionLabel(StringTable.GetResourceString(1012526))
                fields(7) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2956)
                fields(293) = panel.AddSectionLabel(StringTable.GetResourceString(1030289))
                ' The 18-entry level list from BuildLevelList is stored in slot 43. This is the
                ' only call in the case that passes 1 as the third argument.
                levelList = BuildLevelList()
                fields(43) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1030380), 1, 1922, 3098, levelList, 50, 0, 0)
                termA = StringTable.GetResourceString(1030433)
                termB = StringTable.GetResourceString(1030637)
                termC = StringTable.GetResourceString(1030841)
                ' Builds the body of the spacing list from fixed resources and the three terms in
                ' the order A C B, B C, A C. The terms are fetched once and reused, so each term
                ' appears several times in the list.
                spacingList = StringTable.GetResourceString(1031045) & termA & termC & termB & StringTable.GetResourceString(1031096) & termB & termC & StringTable.GetResourceString(1031103) & termA & termC & StringTable.GetResourceString(1031144)
                ' Prepends term A, resource 1031181, terms C and B, and resource 1031220. The full
                ' list therefore starts A, 1031181, C, B, 1031220, followed by the body from the
                ' line above.
                spacingList = termA & StringTable.GetResourceString(1031181) & termC & termB & StringTable.GetResourceString(1031220) & spacingList
                fields(40) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1031227), 0, 2071, 3096, spacingList, 350, 0, panelHeight)
                ' The boundary body uses the same separator resource 1031096 as the spacing body,
                ' with the term groups A C B, C B, A C, B A.
                boundaryList = StringTable.GetResourceString(1031284) & termA & termC & termB & StringTable.GetResourceString(1031096) & termC & termB & StringTable.GetResourceString(1031351) & termA & termC & StringTable.GetResourceString(1031404) & termB & termA & StringTable.GetResourceString(1031459)
                ' The prefix has the same shape as the spacing list's, but begins with B A and has
                ' no term B before resource 1031220. Both lists use caption 1031227.
                boundaryList = termB & termA & StringTable.GetResourceString(1031181) & termC & StringTable.GetResourceString(1031220) & boundaryList
                fields(41) = panel.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1031227), 0, 2072, 3097, boundaryList, 370, 0, panelHeight)
                ' Slots 65, 66 and 67 pass 300 and then panelHeight as trailing position
                ' arguments. Their range types are CountAtLeast1Range, NGroup and N_GE3.
                fields(65) = panel.AddRangeInput(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1031518), StringTable.GetResourceString(2681), 351, 3093, "", 300, 0, panelHeight)
                fields(66) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(1031553), StringTable.GetResourceString(2681), 351, 3095, "", 300, 0, panelHeight)
                fields(67) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(2701), 1936, 3094, "", 300, 0, panelHeight)
                fields(298) = panel.AddSectionLabel(StringTable.GetResourceString(1031620))
                fields(9) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1031641), StringTable.GetResourceString(2691), 1310, 2135)
                fields(8) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1031690), StringTable.GetResourceString(21503), 2038, 2136)
                fields(39) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1031753), StringTable.GetResourceString(2681), 1310, 2137)
                fields(14) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1031802), StringTable.GetResourceString(21503), 2038, 2138)
                fields(33) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1031861), StringTable.GetResourceString(2686), 1310, 2139)
                fields(35) = panel.AddSectionLabel(StringTable.GetResourceString(1031920))
                ' The upper bound 10 + 10 gives exactly 20 stages, ten per column.
                ' AddStageControls depends on stages 1 and 11 occurring, and its slot ranges stay
                ' separate only up to stage 20. stageRows is Nothing at the first call and ends
                ' with 80 entries.
                For stage As Integer = 1 To 10 + 10
                    AddStageControls(stage, fields, panel, stageRows)
                Next
                ' The rows are handed over only after all 20 stages are added, so AddRow receives
                ' every slot number in one array.
                panel.AddRow(stageRows)
                panel.AddPanel(166, 60)
                fields(296) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' This extra check box sits 20 below panel.BaseTop and takes slot 162. In this
                ' case the first check box goes to slot 161.
                fields(162) = panel.AddCheckBox(StringTable.GetResourceString(1032035), 1, 2140, panel.BaseTop + 10 + 10)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddNumberedList()
                panel.BeginUpdate()
                ' Only three members are set: 135, 136 and 137. These values lie between the stage
                ' ranges 111..130 and 171..190, and no other call in this case uses them as field
                ' slots.
                fieldIndexes.FirstCode = 135
                fieldIndexes.ThirdCode = 136
                fieldIndexes.SixthCode = 137
                ' This is the only call that passes the index structure and
                ' ProcedureType.GroupSetRate. As in the other cases, it runs after the numbered
                ' list is stored and before the five check boxes.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetRate, fieldIndexes, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(311) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1032082), 5, 3361, 2331, 0, 0, 0)
                fields(45) = panel.AddListItem(StringTable.GetResourceString(1032129), 5, 3361, 2331, 0, 0, 0)
                fields(30) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                fields(48) = panel.AddListItem(StringTable.GetResourceString(1032168), 5, 3361, 2331, 0, 0, 0)
                fields(49) = panel.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                fields(56) = panel.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildLabeledControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Same arrangement as case 321, using caption id 2095 for all five members.
                stageCaptions.CaptionId01 = 2095
                stageCaptions.CaptionId02 = 2095
                stageCaptions.CaptionId03 = 2095
                stageCaptions.CaptionId04 = 2095
                stageCaptions.CaptionId05 = 2095
                PanelBuilder.AddSmallButtons(0, stageCaptions, fields, panel, 150)
                panel.AddPanel(170, 150)
                fields(18) = panel.AddOptionsBox()
                panel.SetSize(166, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(26) = panel.AddListOption(StringTable.GetResourceString(1032082), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1032129), 5, 3361, 2332, 0, 0, 0)
                fields(31) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                fields(57) = panel.AddListOption(StringTable.GetResourceString(844040), 5, 3361, 2332, 0, 0, 0)
                fields(58) = panel.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                fields(68) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))
                ' The combo column here is 166 wide and 160 high. All eight combos are added after
                ' SaveCursor, including slot 157, which comes second.
                panel.SaveCursor()
                panel.SetSize(166, 160)
                fields(150) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1030159), StringTable.GetResourceString(1032177), 2064, 1132)
                fields(157) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2070, 1132)
                fields(153) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1030195), StringTable.GetResourceString(264362), 1507, 1132)
                fields(151) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1032220), StringTable.GetResourceString(1032231), 2065, 1132)
                fields(152) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1032240), StringTable.GetResourceString(1032269), 2066, 1132)
                fields(154) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1032296), StringTable.GetResourceString(1032303), 2068, 1132)
                fields(155) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1032308), StringTable.GetResourceString(1032333), 2067, 1132)
                fields(156) = panel.BuildCodedControl(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2069, 1132)
        End Select
    End Sub
End Module
