' Lays out a grid of per-level control rows on a panel. InitializeLayout must run first, because
' it fills the shared layout record with column positions, widths and a base slot index for each
' kind of control. FillLevelRows then adds one row for a given level and stores each created
' control in the items array at its base index plus the level. For level 1 it also adds title
' labels at slots 17 past each base. BuildNumberSequence is a separate helper that turns a count
' and a start into a delimited run of consecutive numbers.
Partial Module ReportBuilder
    ''' <summary>
    ''' Produces count numbers starting one above start, each followed by the separator from
    ''' resource 71756, the last one included. For example, count 3 and start 5 give 6, 7 and 8,
    ''' each with a trailing separator; a count of 0 or less skips the loop and returns an empty
    ''' string.
    ''' </summary>
    Private Function BuildNumberSequence( _
        ByVal count As Integer, ByVal start As Integer) As String
        Dim sequence As String, index, current As Integer
        sequence = ""
        current = start
        For index = 1 To count
            current = current + 1
            sequence = sequence + current.ToString + StringTable.GetResourceString(71756)
        Next index
        BuildNumberSequence = sequence
    End Function

    Private Sub FillLevelRows(ByVal level As Integer,  _
    ByRef items() As String, ByRef layout As PanelObjects.InStraMWType, ByRef panel As PanelBuilder.PanelContext)
        Dim levelText, profile, itemList, title As String
        ' The title text is set only for level 1, which is also the only level that gets title
        ' labels further down.
        title = "" : If level = 1 Then title = StringTable.GetResourceString(1171184)
        levelText = level.ToString
        ' Lists the slot indices of this level's eight combo boxes, each being base plus level,
        ' between separators; with the bases from InitializeLayout, level 2 gives 202 for iP1 and
        ' 182 for iAPp.
        itemList = StringTable.GetResourceString(1124983) _
            + (layout.iP1 + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iAPp + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iAPs + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iSC + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iGPp + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iGPs + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iG1 + level).ToString + StringTable.GetResourceString(71756) _
            + (layout.iG2 + level).ToString + StringTable.GetResourceString(312094)
        ' Levels 1 and 2 get one default profile text, and every higher level gets the other.
        If level <= 2 Then
            profile = StringTable.GetResourceString(21503)
        Else
            profile = StringTable.GetResourceString(2675)
        End If
        ' Each slot is base plus level, and the closest bases are 20 apart, so levels 1 through 19
        ' keep every kind of control in its own slot.
        items(layout.iSt + level) = panel.AddLabel(StringTable.GetResourceString(71756) + level.ToString)
        ' The row's controls are all added between this EndUpdate call and the BeginUpdate call at
        ' the end of the method.
        panel.EndUpdate()
        items(layout.iNS + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
             StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1125007), profile, 3065, 4522, _
             itemList, layout.W1, layout.L1, layout.Indent)
        items(layout.iP1 + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171217), StringTable.GetResourceString(892473), 3872, 4987, _
              "", layout.W2, layout.L2, layout.Indent)
        items(layout.iAPp + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171278), StringTable.GetResourceString(21503), 3874, 4988, _
              "", layout.W2, layout.L3, layout.Indent)
        items(layout.iAPs + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171278), StringTable.GetResourceString(21503), 3874, 4988, _
              "", layout.W2, layout.L3, layout.Indent)
        items(layout.iSC + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171335), StringTable.GetResourceString(25124), 3873, 4989, _
              "", layout.W2, layout.L3, layout.Indent)
        items(layout.iGPp + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171394), StringTable.GetResourceString(2696), 3875, 4990, _
              "", layout.W2, layout.L4, layout.Indent)
        items(layout.iGPs + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171394), StringTable.GetResourceString(2696), 3875, 4990, _
              "", layout.W2, layout.L4, layout.Indent)
        items(layout.iG1 + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
              StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171453), StringTable.GetResourceString(9089), 3873, 4991, _
              "", layout.W2, layout.L3, layout.Indent)
        items(layout.iG2 + level) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, _
               StringTable.GetResourceString(1124992) + levelText + StringTable.GetResourceString(1171514), StringTable.GetResourceString(9089), 3873, 4992, _
              "", layout.W2, layout.L4, layout.Indent)
        ' Title labels go at base plus 17 plus level, so for level 1 the highest slot written is
        ' 358 (iGPs 340 + 17 + 1), and items must reach at least that index.
        If level = 1 Then
            items(layout.iP1Lb + level) = panel.AddTitleLabel(title, layout.L2)
            items(layout.iSCLb + level) = panel.AddTitleLabel(title, layout.L3)
            items(layout.iAPpLb + level) = panel.AddTitleLabel(title, layout.L3)
            items(layout.iAPsLb + level) = panel.AddTitleLabel(title, layout.L3)
            items(layout.iG1Lb + level) = panel.AddTitleLabel(title, layout.L3)
            items(layout.iG2Lb + level) = panel.AddTitleLabel(title, layout.L4)
            items(layout.iGPpLb + level) = panel.AddTitleLabel(title, layout.L4)
            items(layout.iGPsLb + level) = panel.AddTitleLabel(title, layout.L4)
        End If
        panel.BeginUpdate()
    End Sub

    ''' <summary>
    ''' With Linc 80 and Linc0 105, the positions come out as 0, 80, 165, 275, 385 and 495, with L6
    ''' at 605. L2 takes 385 while L3 and L4 take 165 and 275, so the L numbering does not follow
    ''' position order. W1 comes out as 75 and W2 as 100.
    ''' </summary>
    Private Sub InitializeLayout(ByRef layout As PanelObjects.InStraMWType)
        Dim pos0, pos1, pos2, pos3, pos4, pos5 As Integer
        layout.Indent = 3
        layout.Linc = 80
        layout.Linc0 = 105
        pos0 = 0
        pos1 = pos0 + layout.Linc
        pos2 = pos1 + layout.Linc0 + 5 - 25
        pos3 = pos2 + layout.Linc0 + 5
        pos4 = pos3 + layout.Linc0 + 5
        pos5 = pos4 + layout.Linc0 + 5
        layout.L0 = pos0
        layout.L1 = pos1
        layout.L2 = pos4
        layout.L3 = pos2
        layout.L4 = pos3
        layout.L5 = pos5
        layout.L6 = pos5 + layout.Linc0 + 5

        layout.W1 = layout.Linc0 - 30
        layout.W2 = layout.Linc0 - 5

        ' These are base slot indices into the items array; FillLevelRows adds the level number to
        ' each one, and each label slot sits 17 past its control's base.
        layout.iSt = 270
        layout.iNS = 160
        layout.iAPp = 180
        layout.iGPp = 240
        layout.iAPs = 320
        layout.iGPs = 340
        layout.iP1 = 200
        layout.iSC = 220
        layout.iG1 = 120
        layout.iG2 = 300
        layout.iG1Lb = layout.iG1 + 17
        layout.iG2Lb = layout.iG2 + 17
        layout.iP1Lb = layout.iP1 + 17
        layout.iSCLb = layout.iSC + 17
        layout.iGPpLb = layout.iGPp + 17
        layout.iAPpLb = layout.iAPp + 17
        layout.iGPsLb = layout.iGPs + 17
        layout.iAPsLb = layout.iAPs + 17
    End Sub

End Module
