''' <summary>
''' Fills a caller-supplied string array with the controls of one pass table, chosen by table id,
''' and lays them out through a shared PanelBuilder.PanelContext. For ids 420, 421 and 422 the
''' routine sets the table name and control count, resizes the array to that count, and then makes a
''' fixed sequence of panel calls. It stores each returned string in a fixed slot, so every control
''' sits at a known index. The three cases follow one layout: 420 and 421 differ only in resource
''' ids and integer arguments, while 422 adds slots 7, 156, 312 and 313 and so needs a larger count.
''' The calls depend on their order because each one acts on the same panel context, and helper
''' routines are handed the half-filled array partway through. Any other id matches no case and
''' leaves every argument as passed.
''' </summary>
Module PassTableLoader

    ''' <summary>
    ''' tableName, controlCount and controls are outputs that are reassigned only inside a matching
    ''' case. tableId is only read. panel is the context that every layout call in this routine goes
    ''' through.
    ''' </summary>
    Public Sub FillPassTable(ByRef tableId As Integer, ByRef tableName As String, ByRef controlCount As Integer, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)

        ' Create the array of controls
        Select Case tableId

            ' Case 420 and case 421 make the same calls in the same order, so a change to one
            ' layout step usually belongs in both. Compare them side by side, because their
            ' resource ids and integer arguments differ in many places (for example 2127 and 2128,
            ' 2195 and 2196).
            Case 420

                ' Set name of the table
                tableName = StringTable.GetResourceString(878039)
                ' Set number of controls for the table
                controlCount = 311

                ' Set the number of controls for the table
                ReDim controls(controlCount)

                ' The ReDim above discards any earlier contents, so every slot starts as Nothing.
                ' With controlCount 311 the array holds indices 0 to 311, which makes 311 the
                ' highest slot this case may write. Slots that are never assigned, such as 0 and
                ' 4, stay Nothing. Only this first AddPanel in each case passes True as a third
                ' argument; the later AddPanel calls omit it.
                panel.AddPanel(280, 270, True)

                ' ROW 1
                ' Add Title
                controls(1) = panel.BuildSummary(2, 2127, panel.FormatList(StringTable.GetResourceString(1021514), ""), 300)
                ' New label
                controls(308) = panel.AddLabel(StringTable.GetResourceString(1022779))
                ' Slots are not filled in ascending order: 308, 309, 304 and 306 are created in
                ' that sequence. A slot number therefore says nothing about when its control was
                ' built, and reordering these calls must not change which slot each result goes
                ' to.
                controls(309) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1022832), StringTable.GetResourceString(1022855))
                controls(304) = panel.AddLabel(StringTable.GetResourceString(1017482))
                ' BuildControl accepts a varying number of trailing integers. Here a single 140
                ' follows the two resource strings, while slot 309 above passes none and slot 13
                ' later passes three.
                controls(306) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(1070418), StringTable.GetResourceString(1022912), 140)
                ' ROW 2
                ' New label
                controls(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' AddRangeInput takes a range type, two resource strings and two integers. The
                ' first integer, 518, is the same in all three cases, but the second one changes
                ' per case (2195, 2196, 2204).
                controls(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2195)
                controls(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                ' Slot 5 uses exactly the same arguments in every case, including resource 202540.
                ' The combo box in slot 153 later pairs with that same resource.
                controls(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                controls(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                controls(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89529), 1562, 2972)
                ' The single AddRangeInput for slot 307 runs after EndUpdate and before
                ' BeginUpdate. The same bracket wraps AddSpacer for slot 144, so keep this pair of
                ' calls around the line if you move it.
                panel.EndUpdate()
                controls(307) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1070441), StringTable.GetResourceString(841744), 1562, 2197)
                panel.BeginUpdate()
                controls(305) = panel.AddLabel(StringTable.GetResourceString(818758))
                controls(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(938032), StringTable.GetResourceString(911985), 1563, 2199)
                controls(310) = panel.AddLabel(StringTable.GetResourceString(1063409))
                controls(311) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(939853), StringTable.GetResourceString(937544), 1563, 2201)
                ' A second panel of 185 by 60 is added once the row 2 range inputs are done. The
                ' row 3 calls that follow act on the context after this panel exists.
                panel.AddPanel(185, 60)
                ' ROW 3
                ' New label
                controls(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                ' AddCheckBox takes a resource string and two integers here, 1 and 1032. These are
                ' identical in all three cases.
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 144 is the same number as the slot that AddSpacer fills two lines
                ' later.
                controls(28) = panel.AddNumberedCheckBox(144)
                ' This opens the second EndUpdate/BeginUpdate bracket, which holds only the
                ' AddSpacer call for slot 144.
                panel.EndUpdate()
                controls(144) = panel.AddSpacer()
                panel.BeginUpdate()
                ' ParseFieldValues receives the whole array and the panel, so it runs after every
                ' slot filled above this line and before slots 162, 90, 303, 47 and 300. All three
                ' cases pass the OneGroupNAlt procedure type.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, controls, panel)
                ' The first, third and second check boxes are created in that order, with a plot
                ' note between them. Their slots, 162, 90 and 47, are fixed and do not follow this
                ' order.
                controls(162) = panel.AddFirstCheckBox()
                controls(90) = panel.AddThirdCheckBox()
                controls(303) = panel.AddPlotNote()
                controls(47) = panel.AddSecondCheckBox()
                controls(300) = panel.AddLimitNote()
                ' SetSize(295, 60) sits between rows 3 and 4 in every case. The row 4 list items
                ' are added after it.
                panel.SetSize(295, 60)
                ' ROW 4
                controls(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' Slots 20 and 22 pass identical integer arguments (5, 3361, 2331, 0, 0, 0); only
                ' the label resource differs. Resource 1012633 from slot 20 is reused for slot 21
                ' through AddListOption, with 2332 in place of 2331.
                controls(22) = panel.AddListItem(StringTable.GetResourceString(1070536), 5, 3361, 2331, 0, 0, 0)
                ' New label
                controls(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                ' The text box takes three trailing integers, 510, 0 and 80, and they are the same
                ' in all three cases.
                controls(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' New table
                PanelBuilder.AddSmallButtons(2129, controls, panel, 200)

                ' AddSmallButtons, just above, also receives the array and the panel. Its first
                ' integer is case specific (2129, 2130, 2138), while 200 is shared. After it
                ' returns, a 170 by 170 panel holds the text box, list option and combo boxes.
                panel.AddPanel(170, 170)
                controls(18) = panel.AddTextBox()
                panel.SetSize(125, 60)
                ' AddListOption shares its label resource and its first five integers with
                ' AddListItem in slot 20, with 2332 in place of 2331.
                controls(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor here and RestoreCursor below bracket the first column of combo boxes
                ' (slots 150, 153 and 152). Keep them paired and keep SetPosition after
                ' RestoreCursor, or the second column is placed from a different point.
                panel.SaveCursor()
                panel.SetSize(115, 145)
                ' Add Combobox
                controls(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070631), StringTable.GetResourceString(1012729))
                controls(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                controls(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                ' Once the saved cursor is restored, SetPosition(310, 165, 150) places the second
                ' column. Those three values are the same in all three cases.
                panel.RestoreCursor()
                panel.SetPosition(310, 165, 150)
                controls(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070684), StringTable.GetResourceString(1021903))
                ' Each second-column combo box takes as its second resource the first resource of
                ' a row 2 range input. Slot 154 matches slot 6 (938032 here), and slot 155 matches
                ' slot 311 (939853). Change the two together.
                controls(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070725), StringTable.GetResourceString(938032))
                controls(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070750), StringTable.GetResourceString(939853))


            ' Same steps as case 420; the table name resource and controlCount are unchanged.
            Case 421
                ' Set name of the table
                tableName = StringTable.GetResourceString(878039)
                ' Set number of controls for the table
                controlCount = 311

                ' Set the number of controls for the table
                ReDim controls(controlCount)

                panel.AddPanel(280, 270, True)

                ' ROW 1
                ' Add Title
                controls(1) = panel.BuildSummary(2, 2128, panel.FormatList(StringTable.GetResourceString(1021514), ""), 300)
                ' New label
                controls(308) = panel.AddLabel(StringTable.GetResourceString(1022779))
                ' Identical to slot 309 in case 420. Only slot 306 in this row takes a
                ' case-specific resource.
                controls(309) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1022832), StringTable.GetResourceString(1022855))
                controls(304) = panel.AddLabel(StringTable.GetResourceString(1017482))
                controls(306) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(1070779), StringTable.GetResourceString(1022912), 140)
                ' ROW 2
                ' New label
                controls(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' The second integer moves from 2195 to 2196. The same one-step shift applies to
                ' slot 307 (2197 to 2198), slot 6 (2199 to 2200) and slot 311 (2201 to 2202).
                controls(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2196)
                controls(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                controls(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                controls(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                controls(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89529), 1562, 2972)
                ' Keep this EndUpdate/BeginUpdate bracket around slot 307 as in case 420.
                panel.EndUpdate()
                controls(307) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1070802), StringTable.GetResourceString(841744), 1562, 2198)
                panel.BeginUpdate()
                ' The label resource for slot 305 changes together with slot 6's first resource,
                ' which becomes 938057 instead of 938032.
                controls(305) = panel.AddLabel(StringTable.GetResourceString(938782))
                controls(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(938057), StringTable.GetResourceString(911985), 1563, 2200)
                controls(310) = panel.AddLabel(StringTable.GetResourceString(1063409))
                controls(311) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(939853), StringTable.GetResourceString(937544), 1563, 2202)
                panel.AddPanel(185, 60)
                ' ROW 3
                ' New label
                controls(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                controls(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                controls(144) = panel.AddSpacer()
                panel.BeginUpdate()
                ' ParseFieldValues is called at the same point as in case 420, with the same
                ' procedure type.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, controls, panel)
                controls(162) = panel.AddFirstCheckBox()
                controls(90) = panel.AddThirdCheckBox()
                controls(303) = panel.AddPlotNote()
                controls(47) = panel.AddSecondCheckBox()
                controls(300) = panel.AddLimitNote()
                panel.SetSize(295, 60)
                ' ROW 4
                controls(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' Only the label resource of slot 22 differs from case 420.
                controls(22) = panel.AddListItem(StringTable.GetResourceString(1070897), 5, 3361, 2331, 0, 0, 0)
                ' New label
                controls(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                controls(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' New table
                PanelBuilder.AddSmallButtons(2130, controls, panel, 200)

                panel.AddPanel(170, 170)
                controls(18) = panel.AddTextBox()
                panel.SetSize(125, 60)
                controls(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' Same save and restore bracket around the first combo column as in case 420.
                panel.SaveCursor()
                panel.SetSize(115, 145)
                ' Add Combobox
                controls(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070992), StringTable.GetResourceString(1012729))
                controls(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                controls(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                panel.RestoreCursor()
                panel.SetPosition(310, 165, 150)
                controls(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071045), StringTable.GetResourceString(1021903))
                ' Slot 154's second resource follows slot 6 to 938057 in this case.
                controls(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071086), StringTable.GetResourceString(938057))
                controls(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071111), StringTable.GetResourceString(939853))

            ' controlCount 313 sizes the array to indices 0 to 313, which makes slots 312 and 313
            ' below valid. With 311, writing controls(312) would raise an
            ' IndexOutOfRangeException.
            Case 422
                ' Set name of the table
                tableName = StringTable.GetResourceString(878039)
                ' Set number of controls for the table
                controlCount = 313

                ' Set the number of controls for the table
                ReDim controls(controlCount)

                ' The first panel is narrower than in the other cases (250 instead of 280). The
                ' title below also uses different arguments: 1, 2139 and width 200 instead of 2,
                ' 2127 or 2128, and 300.
                panel.AddPanel(250, 270, True)

                ' ROW 1
                ' Add Title
                controls(1) = panel.BuildSummary(1, 2139, panel.FormatList(StringTable.GetResourceString(1071140), ""), 200)
                ' New label
                controls(308) = panel.AddLabel(StringTable.GetResourceString(1022779))
                controls(309) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1022832), StringTable.GetResourceString(1022855))
                controls(304) = panel.AddLabel(StringTable.GetResourceString(1017482))
                controls(306) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(1071187), StringTable.GetResourceString(1022912), 140)
                ' ROW 2
                ' New label
                controls(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' The second integers here run 2204, 2205 and 2206 for slots 3, 307 and 311, while
                ' slots 6 and 7 reuse 2199 and 2200.
                controls(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2204)
                controls(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                controls(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                controls(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                controls(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89529), 1562, 2972)
                ' The same bracket around slot 307 as in the other cases.
                panel.EndUpdate()
                controls(307) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1071210), StringTable.GetResourceString(841744), 1562, 2205)
                panel.BeginUpdate()
                controls(305) = panel.AddLabel(StringTable.GetResourceString(819840))
                controls(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(938032), StringTable.GetResourceString(911985), 1563, 2199)
                ' Slot 7 exists only in this case. It shares the help resource 911985 and the
                ' integer 1563 with slot 6. Its values, 938057 and 2200, are the ones case 421
                ' used for its single slot 6, and slot 6 here keeps case 420's values.
                controls(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(938057), StringTable.GetResourceString(911985), 1563, 2200)
                controls(310) = panel.AddLabel(StringTable.GetResourceString(1063409))
                controls(311) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(939853), StringTable.GetResourceString(937544), 1563, 2206)
                panel.AddPanel(185, 60)
                ' ROW 3
                ' New label
                controls(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                controls(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                controls(144) = panel.AddSpacer()
                panel.BeginUpdate()
                ' Slot 7 is already filled when ParseFieldValues runs here, unlike in the other
                ' cases.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, controls, panel)
                controls(162) = panel.AddFirstCheckBox()
                controls(90) = panel.AddThirdCheckBox()
                controls(303) = panel.AddPlotNote()
                controls(47) = panel.AddSecondCheckBox()
                controls(300) = panel.AddLimitNote()
                panel.SetSize(295, 60)
                ' ROW 4
                controls(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                controls(22) = panel.AddListItem(StringTable.GetResourceString(1071271), 5, 3361, 2331, 0, 0, 0)
                ' New label
                controls(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                controls(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' New table
                PanelBuilder.AddSmallButtons(2138, controls, panel, 200)

                ' New Label
                controls(312) = panel.AddLabel(StringTable.GetResourceString(1071368))
                ' New List Box
                controls(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1071417), StringTable.GetResourceString(1071440), 270, 35, 160)

                ' Slots 312 and 313 are filled above, after AddSmallButtons and before this panel.
                ' The combo box panel is then laid out as in the other cases.
                panel.AddPanel(170, 170)
                controls(18) = panel.AddTextBox()
                panel.SetSize(125, 60)
                controls(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(115, 145)
                ' Add Combobox
                controls(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071491), StringTable.GetResourceString(1012729))
                controls(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                ' Slot 156 exists only in this case and sits in the first column between 153 and
                ' 152. It pairs with slot 311 through resource 939853, which frees slot 155 to
                ' pair with slot 7.
                controls(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070750), StringTable.GetResourceString(939853))
                controls(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                panel.RestoreCursor()
                ' The second column starts from the same position as in the other cases.
                panel.SetPosition(310, 165, 150)
                controls(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071552), StringTable.GetResourceString(1021903))
                ' Slot 154 pairs with slot 6 through 938032.
                controls(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070725), StringTable.GetResourceString(938032))
                ' Slot 155 pairs with slot 7 through 938057, so the three range inputs 6, 7 and
                ' 311 each have a combo box here.
                controls(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071086), StringTable.GetResourceString(938057))

        End Select

    End Sub

End Module
