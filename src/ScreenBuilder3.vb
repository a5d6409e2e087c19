''' <summary>
''' Builds the controls of one of two nearly identical screens through the panel context f, choosing
''' the screen by the code passed in a. It returns a title in b, the highest slot index in d, and
''' the control entries in e, each stored at a fixed slot number. Both branches call f in the same
''' order. First comes a main panel with a summary, labels, a list box and range boxes. Next comes a
''' second panel with check boxes, a PanelBuilder.ParseFieldValues call, list items, a text box and
''' small buttons. Last comes a third panel of list options and combo boxes.
''' </summary>
Module ScreenBuilder3

    ''' <summary>
    ''' Only b, d and e are assigned; a is read and f is used through its members without being
    ''' replaced, so their ByRef passing changes nothing for the caller here.
    ''' </summary>
    Public Sub FillScreenText(ByRef a As Integer, ByRef b As String, ByRef d As Integer, ByRef e() As String, ByRef f As PanelBuilder.PanelContext)
        ' Only 326 and 325 are handled, and there is no Case Else, so any other code leaves b, d,
        ' e and f exactly as the caller passed them.
        Select Case a
            Case 326
                b = StringTable.GetResourceString(878039)
                d = 309
                ' ReDim without Preserve drops whatever e held and makes a fresh array with bounds
                ' 0 to 309, which is 310 slots. Slot 309, filled by AddFourthCheckBox, is the
                ' highest written, so d must grow with any higher slot. Unassigned slots, slot 0
                ' included, keep the default Nothing unless ParseFieldValues stores into them.
                ReDim e(d)
                ' Only the opening AddPanel in each branch passes the extra True argument.
                f.AddPanel(185, 270, True)
                ' The summary id 2103 becomes 2099 in the 325 branch, and it is one of the few
                ' numeric ids that differ between the two screens.
                e(1) = f.BuildSummary(2, 2103, f.FormatList(StringTable.GetResourceString(1021514), ""), 250)
                e(304) = f.AddLabel(StringTable.GetResourceString(1017482))
                e(306) = f.AddListBox(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                e(292) = f.AddLabel(StringTable.GetResourceString(1012526))
                e(3) = f.AddRangeBox(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899)
                e(293) = f.AddLabel(StringTable.GetResourceString(301357))
                e(5) = f.AddRangeBox(Pass2023.Enums._RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(1041525), 309, 1027)
                e(294) = f.AddLabel(StringTable.GetResourceString(967014))
                e(2) = f.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 2898)
                ' This range box and the one in slot 6 end with 2895 and 2894, where the 325
                ' branch passes 2897 and 2896.
                e(307) = f.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1041564), StringTable.GetResourceString(841744), 1562, 2895)
                e(305) = f.AddLabel(StringTable.GetResourceString(1041619))
                e(6) = f.AddRangeBox(Pass2023.Enums._RangeType.GE1_LE3, StringTable.GetResourceString(1041668), StringTable.GetResourceString(315927), 518, 2894)
                f.AddPanel(185, 60)
                e(296) = f.AddLabel(StringTable.GetResourceString(845779))
                e(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 equals the slot that the group check box is stored in two lines
                ' below.
                e(28) = f.AddNumberedCheckBox(112)
                ' The group check box is the only control added between an EndUpdate and the
                ' following BeginUpdate, and both branches keep this order.
                f.EndUpdate()
                e(112) = f.AddGroupCheckBox()
                f.BeginUpdate()
                ' ParseFieldValues receives the array once the slots up to e(112) are set. Slots
                ' 162, 90, 309, 47, 300 and every later assignment are still empty when it runs,
                ' so moving a control across this call changes what it sees.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                ' The check boxes are created as first, third, fourth, second and fifth by name
                ' and land in slots 162, 90, 309, 47 and 300, so slot numbers do not follow
                ' creation order.
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                e(309) = f.AddFourthCheckBox()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddFifthCheckBox()
                ' The same SetSize(145, 60) comes before these three list items and again before
                ' the three list options after the divider.
                f.SetSize(145, 60)
                ' The three list items differ only in text and pass 2331 where the later list
                ' options pass 2332.
                e(20) = f.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                ' Resource 1041668 is reused for the slot 6 range box, this item, the slot 30
                ' option and the slot 154 combo box, and all four change to 1041801 in the 325
                ' branch.
                e(26) = f.AddListItem(StringTable.GetResourceString(1041668), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddLabel(StringTable.GetResourceString(846160))
                e(13) = f.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 10 * 16 evaluates to 160, the same value the next AddPanel gets as its second
                ' argument, with 10 * 17 = 170 as its first. The first argument, 2108 here, is
                ' 2100 in the 325 branch.
                PanelBuilder.AddSmallButtons(2108, e, f, 10 * 16)
                f.AddPanel(10 * 17, 10 * 16)
                e(18) = f.AddDivider()
                f.SetSize(145, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                e(29) = f.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                e(30) = f.AddListOption(StringTable.GetResourceString(1041668), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor and RestoreCursor enclose the three combo boxes sized by SetSize(120,
                ' 140). After restoring, SetPosition(305, 165, 140), where 10 * 14 = 140, is used
                ' for the last two.
                f.SaveCursor()
                f.SetSize(120, 140)
                ' Ids 2105 here and 2104 on slot 154 become 2102 and 2101 in the 325 branch, while
                ' slots 153, 152 and 151 keep 1506, 1507 and 1603 in both.
                e(150) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1041677), 2105, 1132)
                e(153) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                e(152) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                f.RestoreCursor()
                f.SetPosition(305, 165, 10 * 14)
                e(151) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132)
                e(154) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1041668), StringTable.GetResourceString(1041694), 2104, 1132)
            ' Same call sequence as case 326. It differs in the numeric ids 2099, 2100, 2102,
            ' 2101, 2897 and 2896, and in the resource ids of the slot 307 and 6 range boxes, the
            ' slot 305 label, slots 26 and 30, and combo boxes 150 and 154. A change to the shared
            ' parts must be made in both branches.
            Case 325
                b = StringTable.GetResourceString(878039)
                d = 309
                ReDim e(d)
                f.AddPanel(185, 270, True)
                e(1) = f.BuildSummary(2, 2099, f.FormatList(StringTable.GetResourceString(1021514), ""), 250)
                e(304) = f.AddLabel(StringTable.GetResourceString(1017482))
                e(306) = f.AddListBox(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)
                e(292) = f.AddLabel(StringTable.GetResourceString(1012526))
                e(3) = f.AddRangeBox(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899)
                e(293) = f.AddLabel(StringTable.GetResourceString(301357))
                e(5) = f.AddRangeBox(Pass2023.Enums._RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(1041525), 309, 1027)
                e(294) = f.AddLabel(StringTable.GetResourceString(967014))
                e(2) = f.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT2, StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 2898)
                e(307) = f.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1041701), StringTable.GetResourceString(841744), 1562, 2897)
                e(305) = f.AddLabel(StringTable.GetResourceString(1041754))
                e(6) = f.AddRangeBox(Pass2023.Enums._RangeType.GE1_LE3, StringTable.GetResourceString(1041801), StringTable.GetResourceString(315927), 518, 2896)
                f.AddPanel(185, 60)
                e(296) = f.AddLabel(StringTable.GetResourceString(845779))
                e(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                e(28) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                e(112) = f.AddGroupCheckBox()
                f.BeginUpdate()
                ' As in case 326, this call sees only the slots filled above it.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                e(309) = f.AddFourthCheckBox()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddFifthCheckBox()
                f.SetSize(145, 60)
                e(20) = f.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                e(26) = f.AddListItem(StringTable.GetResourceString(1041801), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddLabel(StringTable.GetResourceString(846160))
                e(13) = f.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2100, e, f, 10 * 16)
                f.AddPanel(10 * 17, 10 * 16)
                e(18) = f.AddDivider()
                f.SetSize(145, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                e(29) = f.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                e(30) = f.AddListOption(StringTable.GetResourceString(1041801), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddLabel(StringTable.GetResourceString(846438))
                f.SaveCursor()
                f.SetSize(120, 140)
                e(150) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1041808), 2102, 1132)
                e(153) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                e(152) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                f.RestoreCursor()
                f.SetPosition(305, 165, 10 * 14)
                e(151) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132)
                ' Resource 1041801 appears again here, as it does for the slot 6 range box, the
                ' slot 26 item and the slot 30 option of this screen.
                e(154) = f.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1041801), StringTable.GetResourceString(1041823), 2101, 1132)
        End Select
    End Sub

End Module
