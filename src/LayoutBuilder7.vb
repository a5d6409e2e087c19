''' <summary>
''' Fills a caller-supplied string array with the controls of one of two dialog layouts, chosen by
''' procedure id 370 or 371, and sets the dialog title and the array's upper bound. Each branch
''' resizes the array, then makes an ordered series of calls on the shared panel context (AddPanel,
''' SetWidth, SetSize, SaveCursor and control-adding methods) and stores each returned string in a
''' fixed slot. The slot numbers are independent of call order, so the array is sparse and any slot
''' a branch does not assign stays Nothing. Any other id returns without touching title, lastIndex
''' or layout.
''' </summary>
Friend Module LayoutBuilder7
    ''' <summary>
    ''' Only procedureId is read; title, lastIndex and layout are outputs. panel is also passed to
    ''' PanelBuilder.AddSmallButtons, so the sequence of calls on it spans both this method and that
    ''' helper.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef layout() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case procedureId
            Case 370
                title = StringTable.GetResourceString(878039)
                lastIndex = 292
                ' ReDim without Preserve discards the previous contents and gives 293 elements, 0
                ' through 292. Slot 292 is the highest index written, so lastIndex must not drop
                ' below it.
                ReDim layout(lastIndex)
                ' Only the first AddPanel call in each branch passes True as a third argument.
                panel.AddPanel(220, 270, True)
                ' Only case 370 builds a summary in slot 1. FormatList is given an empty second
                ' argument.
                layout(1) = panel.BuildSummary(1, 2406, panel.FormatList(StringTable.GetResourceString(1054191), ""), 170)
                layout(219) = panel.AddLabel(StringTable.GetResourceString(1054214))
                ' Case 371 fills slot 161 with a plain ComboBox2 instead of this range combo box.
                layout(161) = panel.AddRangeComboBox(Pass2023.Enums._RangeType.Int_10toInf, StringTable.GetResourceString(1054231), StringTable.GetResourceString(2715), 477, 4973, StringTable.GetResourceString(271094), 0)
                layout(216) = panel.AddLabel(StringTable.GetResourceString(301357))
                layout(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1054258), StringTable.GetResourceString(938387), 309, 3707)
                layout(39) = panel.AddLabel(StringTable.GetResourceString(1054291))
                ' The two following pairs each combine a Prop01 and an Alpha input. Their last
                ' arguments run 3708 through 3711, continuing from 3707 on the line above.
                layout(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1054380), StringTable.GetResourceString(974092), 2409, 3708)
                layout(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(1054451), StringTable.GetResourceString(841744), 311, 3709)
                layout(38) = panel.AddLabel(StringTable.GetResourceString(1054500))
                layout(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1054585), StringTable.GetResourceString(1054652), 2408, 3710)
                layout(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(1054681), StringTable.GetResourceString(906933), 2407, 3711)
                layout(218) = panel.AddLabel(StringTable.GetResourceString(1054728))
                layout(160) = panel.AddTypedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054769), StringTable.GetResourceString(277044), 2325, 3712, 110)
                panel.AddPanel(90, 60)
                layout(221) = panel.AddLabel(StringTable.GetResourceString(845779))
                layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 matches the slot that AddOptionCheckBox fills two lines below.
                ' If either value changes, the other must change with it.
                layout(28) = panel.AddNumberedCheckBox(46)
                ' AddOptionCheckBox is called between EndUpdate and BeginUpdate. Keep this order
                ' when editing. Case 371 has no such bracket and leaves slots 28 and 46 unset.
                Call panel.EndUpdate()
                layout(46) = panel.AddOptionCheckBox()
                Call panel.BeginUpdate()
                layout(176) = panel.AddFirstCheckBox()
                layout(90) = panel.AddThirdCheckBox()
                layout(292) = panel.AddExtraCheckBox()
                layout(47) = panel.AddSecondCheckBox()
                layout(225) = panel.AddLastCheckBox()
                panel.SetWidth(160)
                ' These three list items share identical numeric arguments, and the first two
                ' reuse the captions of slots 9 and 8. Slots 21, 42 and 43 below repeat the same
                ' three captions with 2332 in place of 2331.
                layout(20) = panel.AddListItem(StringTable.GetResourceString(1054681), 5, 3361, 2331, 0, 0, 0)
                layout(40) = panel.AddListItem(StringTable.GetResourceString(1054451), 5, 3361, 2331, 0, 0, 0)
                layout(41) = panel.AddListItem(StringTable.GetResourceString(1054812), 5, 3361, 2331, 0, 0, 0)
                layout(224) = panel.AddLabel(StringTable.GetResourceString(846160))
                layout(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Only CaptionId29 and CaptionId30 are set before the structure is handed to
                ' AddSmallButtons.
                Dim ctrlIDs As PanelBuilder.PassSectionWriter
                ctrlIDs.CaptionId29 = 56
                ctrlIDs.CaptionId30 = 57
                ' The last argument equals the SetWidth value above (160). Case 371 passes 170 for
                ' both and 2416 as the first argument.
                PanelBuilder.AddSmallButtons(2410, ctrlIDs, layout, panel, 160)
                panel.AddPanel(170, 150)
                layout(18) = panel.AddListHeader()
                panel.SetSize(160, 60)
                layout(21) = panel.AddListOption(StringTable.GetResourceString(1054681), 5, 3361, 2332, 0, 0, 0)
                layout(42) = panel.AddListOption(StringTable.GetResourceString(1054451), 5, 3361, 2332, 0, 0, 0)
                layout(43) = panel.AddListOption(StringTable.GetResourceString(1054812), 5, 3361, 2332, 0, 0, 0)
                layout(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor comes right before SetSize and the run of combo boxes that follow.
                Call panel.SaveCursor()
                panel.SetSize(120, 140)
                ' The six combo boxes are created in the order 154, 156, 155, 153, 151, 152. Slot
                ' numbers therefore do not reflect creation order.
                layout(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054831), StringTable.GetResourceString(1054862))
                layout(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054895), StringTable.GetResourceString(1054926))
                layout(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054959), StringTable.GetResourceString(1054982))
                layout(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055001), StringTable.GetResourceString(895889))
                layout(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055024), StringTable.GetResourceString(1055051))
                layout(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055060), StringTable.GetResourceString(1055087))
            ' Uses the same title resource and upper bound as case 370, with a narrower first
            ' panel (180 against 220) and fewer controls. Every slot it skips stays Nothing after
            ' the ReDim.
            Case 371
                title = StringTable.GetResourceString(878039)
                lastIndex = 292
                ReDim layout(lastIndex)
                panel.AddPanel(180, 270, True)
                layout(219) = panel.AddLabel(StringTable.GetResourceString(1054214))
                layout(161) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055096), StringTable.GetResourceString(1054231), 100)
                layout(216) = panel.AddLabel(StringTable.GetResourceString(1055131))
                ' Compared with case 370, slot 6 uses the N_GE0 range type and a different second
                ' caption, and slot 2 is Unbounded rather than Prop01.
                layout(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE0, StringTable.GetResourceString(1054258), StringTable.GetResourceString(2696), 309, 3707)
                layout(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(1055198), StringTable.GetResourceString(9734), 2421, 3713)
                layout(38) = panel.AddLabel(StringTable.GetResourceString(1055243))
                layout(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1_Small, StringTable.GetResourceString(1055330), StringTable.GetResourceString(1055385), 2422, 3714)
                panel.AddPanel(90, 60)
                layout(221) = panel.AddLabel(StringTable.GetResourceString(845779))
                layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                layout(176) = panel.AddFirstCheckBox()
                layout(90) = panel.AddThirdCheckBox()
                layout(292) = panel.AddExtraCheckBox()
                layout(47) = panel.AddSecondCheckBox()
                layout(225) = panel.AddLastCheckBox()
                panel.SetWidth(170)
                ' The two list items are written to slot 41 first and then to slot 20. Their
                ' captions reappear as the second arguments of slots 152 and 156 below.
                layout(41) = panel.AddListItem(StringTable.GetResourceString(1055420), 5, 3361, 2331, 0, 0, 0)
                layout(20) = panel.AddListItem(StringTable.GetResourceString(1055463), 5, 3361, 2331, 0, 0, 0)
                layout(224) = panel.AddLabel(StringTable.GetResourceString(846160))
                layout(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Dim ctrlIDs As PanelBuilder.PassSectionWriter
                ctrlIDs.CaptionId29 = 56
                ctrlIDs.CaptionId30 = 57
                PanelBuilder.AddSmallButtons(2416, ctrlIDs, layout, panel, 170)
                panel.AddPanel(170, 150)
                layout(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                Call panel.SaveCursor()
                ' This size is larger than the 120 by 140 that case 370 uses for six combo boxes,
                ' although only four are built here.
                panel.SetSize(165, 190)
                layout(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055516), StringTable.GetResourceString(1055463))
                layout(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055587), StringTable.GetResourceString(895889))
                layout(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055610), StringTable.GetResourceString(1055633))
                layout(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055670), StringTable.GetResourceString(1055420))
        End Select
    End Sub
End Module
