Imports Pass2023

' Layout loaders that ParsePanelRecord selects for the procedure numbers listed with each. The
' group-sequential ones build the fields that their procedures' run entries read: the fields all of
' those entries share (AddGroupSequentialFields) and the few each field set adds. Choice lists are
' hidden, so a list keeps its default index: the defaults select solve for N, the two-sided design
' with O'Brien-Fleming-type spending and plots on.

''' <summary>The fields every group-sequential run entry reads, numbered alike in every procedure.</summary>
Module GroupSequentialLayout
    ''' <summary>
    ''' Sets the title and the field count (1382), sizes lines and builds the shared fields on O:
    ''' the design, sizes, report and plot fields below 1000 as screen 139 builds them, the random
    ''' seed (40), the largest N searched (1045) and the design block that GSDesignEngine.GSReadDesign
    ''' reads (looks 1054, design 1041, hypotheses 1064/1065, spending of each bound, report options,
    ''' decimals 1152 to 1161), with the plot flags 1109, 1163, 1166 and their plot buttons.
    ''' </summary>
    Public Sub AddGroupSequentialFields(ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef O As PanelBuilder.PanelContext)
        Dim sItems As String
        title = StringTable.GetResourceString(1000749)
        itemCount = 1382
        ReDim lines(itemCount)
        O.AddPanel(150, 270, -2, True)
        sItems = StringTable.GetResourceString(948323) & StringTable.GetResourceString(39637) & StringTable.GetResourceString(948354) & StringTable.GetResourceString(39637) & StringTable.GetResourceString(948385) & StringTable.GetResourceString(39637) & StringTable.GetResourceString(948426) & StringTable.GetResourceString(39637) & StringTable.GetResourceString(965688)
        ' Index 1 of the solve-for list: the entries search N (index 0 computes power).
        lines(1) = O.BuildSummary(1, 1852, O.FormatList(sItems, ""))
        lines(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
        lines(9) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), "0.9", 1286, 2747)
        lines(8) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), "0.05", 311, 1029)
        lines(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))
        lines(317) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), "100", 1794, 1064)
        lines(1045) = O.AddRangeField(Enums._RangeType.GT0, "", "10000", 0, 0)
        lines(294) = O.AddGroupMarker(StringTable.GetResourceString(824698))
        lines(2) = O.AddRangeField(Enums._RangeType.Unbounded, StringTable.GetResourceString(847475), "1", 307, 1061)
        lines(3) = O.AddRangeField(Enums._RangeType.Unbounded, StringTable.GetResourceString(847513), "0", 308, 1061)
        lines(40) = O.AddRangeField(Enums._RangeType.GE0, "", "0", 0, 0)

        ' The design: looks, type 1 to 9 (list index + 1), hypotheses, and for each bound (efficacy
        ' 1085-1087/1201, harm 1055-1057/1202, futility 1088-1090/1203 and 1096-1098/1204) the
        ' spending function (1 O'Brien-Fleming type), its gamma and rho parameters and the user's
        ' shares; looks without a bound (1058-1061); futility error 1071; information (1006, 1005).
        O.AddPanel(150, 270)
        lines(1054) = O.AddRangeField(Enums._RangeType.Int_1to100, "", "5", 0, 0)
        lines(1041) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "1", 0, 0)
        lines(1064) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "1", 0, 0)
        lines(1065) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "1", 0, 0)
        lines(1071) = O.AddRangeField(Enums._RangeType.Beta, "", "0.2", 0, 0)
        For Each k As Integer In {1085, 1055, 1088, 1096}
            lines(k) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "1", 0, 0)
            lines(k + 1) = O.AddRangeField(Enums._RangeType.Unbounded, "", "-4", 0, 0)
            lines(k + 2) = O.AddRangeField(Enums._RangeType.GT0, "", "2", 0, 0)
        Next
        For k As Integer = 1201 To 1204
            lines(k) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "")
        Next
        For k As Integer = 1058 To 1061
            lines(k) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "")
        Next
        lines(1006) = O.AddCheckBox("", 0, 0)
        lines(1005) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "")
        lines(1020) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "1")
        lines(1021) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "1")
        lines(1119) = O.AddRangeField(Enums._RangeType.GE0, "", "0", 0, 0)
        For Each k As Integer In {1100, 1101, 1102, 1315, 1321}
            lines(k) = O.AddCheckBox("", 0, 0)
        Next
        For k As Integer = 1316 To 1319
            lines(k) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "0", 0, 0)
        Next
        ' Simulated trials (fewer than 2 run 1000).
        lines(1320) = O.AddRangeField(Enums._RangeType.GE0, "", "1000", 0, 0)

        ' Report options: boundaries with their z values (1302, 1304), error parameters, denominators
        ' and the extra design table; the decimals of the design tables.
        O.AddPanel(130, 60)
        lines(1302) = O.AddCheckBox("", 1, 0)
        lines(1304) = O.AddCheckBox("", 1, 0)
        For k As Integer = 1305 To 1307
            lines(k) = O.AddCheckBox("", 0, 0)
        Next
        For k As Integer = 1152 To 1161
            lines(k) = O.AddListItem("", If(k = 1158, 0, 5), 3361, 2331, 0, 0, 0)
        Next
        lines(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
        lines(180) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
        lines(28) = O.AddNumberedCheckBox(179)
        O.EndUpdate()
        lines(179) = O.AddComboBox(Enums._ButtonType.ComboBox2, "", "1", 371, 1121, "", 0, 235, 3)
        O.BeginUpdate()
        lines(196) = O.AddFirstCheckBox()
        lines(90) = O.AddThirdCheckBox()
        lines(20) = O.AddSecondCheckBox()
        lines(300) = O.AddSectionBreak()
        lines(46) = O.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
        lines(308) = O.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
        lines(166) = O.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
        lines(145) = O.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
        lines(331) = O.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
        lines(342) = O.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
        lines(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
        lines(22) = O.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

        Dim Writer3 As PanelBuilder.PassSectionWriter
        Writer3.CaptionId15 = 56
        Writer3.CaptionId16 = 57
        Call PanelBuilder.AddPlainButtons(1858, Writer3, lines, O, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Header)
        ' The x-axis list (23) starts at index 1.
        lines(23) = Replace(lines(23), StringTable.GetResourceString(313581), "1")

        ' The plot flags and, per design type, the plot's button and its edit-interactively box:
        ' 1110/1111 then 1240-1255 (boundaries), 1167/1168 then 1280-1295, and 1334-1351.
        O.AddPanel(170, 160)
        For Each k As Integer In {1109, 1166, 1163}
            lines(k) = O.AddCheckBox("", 1, 0)
        Next
        For Each k As Integer In {1110, 1240, 1242, 1244, 1246, 1248, 1250, 1252, 1254, 1167, 1280, 1282, 1284, 1286, 1288, 1290, 1292, 1294, 1334, 1336, 1338, 1340, 1342, 1344, 1346, 1348, 1350}
            lines(k) = O.BuildGroupSequenceButton(DesignModel.GroupSequenceIndex.None, 0)
            lines(k + 1) = O.AddCheckBox("", 0, 0)
        Next

        O.AddPanel(130, 60)
        lines(18) = O.AddColumnHeader()
        lines(47) = O.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
        lines(343) = O.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
        lines(311) = O.AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
        lines(339) = O.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
        lines(340) = O.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
        lines(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))
        O.SaveCursor()
        O.SetSize(70, 140)
        lines(336) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
        lines(157) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
        lines(158) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
        lines(155) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
        O.RestoreCursor()
        O.SetPosition(300, 80, 140)
        lines(159) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
        lines(150) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002538), StringTable.GetResourceString(846552))
        lines(151) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002575), StringTable.GetResourceString(847475))
        lines(152) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002598), StringTable.GetResourceString(847513))
        lines(153) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002621), StringTable.GetResourceString(1002644))
        lines(154) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002655), StringTable.GetResourceString(1002678))
    End Sub

    ''' <summary>The standard deviation of group 1 (10), of group 2 (11) where there is one, and their decimals (309, 312).</summary>
    Public Sub AddStandardDeviations(ByRef lines() As String, ByRef O As PanelBuilder.PanelContext, ByVal secondGroup As Boolean)
        lines(10) = O.AddRangeField(Enums._RangeType.StdDevRange, StringTable.GetResourceString(877691), "1", 308, 1062)
        If secondGroup Then lines(11) = O.AddRangeField(Enums._RangeType.SD_S1, StringTable.GetResourceString(877819), "1", 575, 15)
        lines(309) = O.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
        lines(312) = O.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
    End Sub

    ''' <summary>A value list (the margin or another design value) and its column title.</summary>
    Public Sub AddValueList(ByRef lines() As String, ByRef O As PanelBuilder.PanelContext, ByVal listId As Integer, ByVal titleId As Integer, ByVal value As String)
        lines(listId) = O.AddTextBox(Enums._ButtonType.TextBox2, "", value)
        lines(titleId) = O.AddTextBox(Enums._ButtonType.TextBox2, "", "")
    End Sub

    ''' <summary>
    ''' The survival fields: hazards of loss to follow-up (1010, 1118), accrual time (1004) and
    ''' total time (1112), accrual pattern (1330, index 0 uniform) with its shape (1105) and rate
    ''' (1331).
    ''' </summary>
    Public Sub AddSurvivalFields(ByRef lines() As String, ByRef O As PanelBuilder.PanelContext)
        lines(1010) = O.AddRangeField(Enums._RangeType.GE0, "", "0", 0, 0)
        lines(1118) = O.AddRangeField(Enums._RangeType.GE0, "", "0", 0, 0)
        lines(1004) = O.AddRangeField(Enums._RangeType.GT0, "", "12", 0, 0)
        lines(1112) = O.AddRangeField(Enums._RangeType.GT0, "", "24", 0, 0)
        lines(1330) = O.AddComboBox(Enums._ButtonType.ListBox2, "", "0", 0, 0)
        lines(1105) = O.AddRangeField(Enums._RangeType.Unbounded, "", "0", 0, 0)
        lines(1331) = O.AddRangeField(Enums._RangeType.GE0, "", "0", 0, 0)
    End Sub
End Module

''' <summary>Procedures 92, 93, 94, 95, 96, 97, 98, 99, 119, 120, 121, 123, 441, 442, 151, 152.</summary>
Module PanelRecordHandler92
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F1: the shared fields alone.
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
    End Sub
End Module

''' <summary>Procedures 100, 101, 102, 103, 104, 105, 106, 107, 108, 520, 521, 522, 523, 524, 525, 526, 527, 528, 529, 530, 531, 532, 533, 553, 554, 555, 575, 578, 582.</summary>
Module PanelRecordHandler100
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F2: a sixth value list (1329) and its title (1330).
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
        context.AddPanel(150, 270)
        GroupSequentialLayout.AddValueList(lines, context, 1329, 1330, "1")
    End Sub
End Module

''' <summary>Procedures 550, 618, 625, 626, 627, 628, 629, 659.</summary>
Module PanelRecordHandler550
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F3: standard deviations (10) with their decimals (309, 312).
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
        context.AddPanel(150, 270)
        GroupSequentialLayout.AddStandardDeviations(lines, context, False)
    End Sub
End Module

''' <summary>Procedures 660, 661, 662, 663.</summary>
Module PanelRecordHandler660
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F4: F3 and a seventh value list (1324) with its title (1325).
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
        context.AddPanel(150, 270)
        GroupSequentialLayout.AddStandardDeviations(lines, context, False)
        GroupSequentialLayout.AddValueList(lines, context, 1324, 1325, "1")
    End Sub
End Module

''' <summary>Procedures 664, 665, 726, 730.</summary>
Module PanelRecordHandler664
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F5: the survival fields, as the two-group survival sets read them.
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
        context.AddPanel(150, 270)
        GroupSequentialLayout.AddSurvivalFields(lines, context)
    End Sub
End Module

''' <summary>Procedures 670, 672, 673, 674, 675, 676, 677.</summary>
Module PanelRecordHandler670
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set F6: F5 and a sixth value list (1381) with its title (1382).
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, context)
        context.AddPanel(150, 270)
        GroupSequentialLayout.AddSurvivalFields(lines, context)
        GroupSequentialLayout.AddValueList(lines, context, 1381, 1382, "1")
    End Sub
End Module

''' <summary>The fields of the two-group procedures (field sets T1 to T8) besides the shared ones.</summary>
Module TwoGroupSequentialLayout
    ''' <summary>
    ''' Builds the shared fields and the two-group sizes (block B2 of screen 139): for power, 313
    ''' chooses how the sizes are entered (index 1: N1 317 and N2 117); for the N search, 323
    ''' chooses the size searched (index 3: N1, with N2 = R * N1 and R in 322). sd adds the standard
    ''' deviations (10, 11) and their decimals (309, 312).
    ''' </summary>
    Public Sub AddTwoGroupFields(ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef O As PanelBuilder.PanelContext, ByVal sd As Boolean)
        GroupSequentialLayout.AddGroupSequentialFields(title, itemCount, lines, O)
        O.AddPanel(150, 270)
        lines(313) = O.AddComboBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), "1", 0, 0)
        lines(6) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), "100", 1794, 3282)
        lines(117) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), "100", 1794, 3284)
        lines(118) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), "1", 1795, 3283)
        lines(329) = O.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), "200", 1794, 3288)
        lines(330) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), "50", 1877, 3289)
        lines(323) = O.AddComboBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), "3", 0, 0)
        lines(320) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), "100", 1794, 1064)
        lines(321) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), "100", 1794, 3284)
        lines(322) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), "1", 1795, 3285)
        lines(328) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), "50", 1877, 3287)
        lines(337) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
        lines(338) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
        If sd Then GroupSequentialLayout.AddStandardDeviations(lines, O, True)
    End Sub
End Module

''' <summary>Procedures 720, 721, 722, 723, 724, 725, 727, 728, 729, 732, 733, 734, 736, 737, 738, 740, 742, 743, 744, 746.</summary>
Module PanelRecordHandler720
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T1: the shared fields and the two-group sizes.
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, False)
    End Sub
End Module

''' <summary>Procedures 731, 735, 739, 741, 745, 751, 753, 759.</summary>
Module PanelRecordHandler731
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T2 (two proportions): T1 and a margin list (1329) with its title (1330).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, False)
        GroupSequentialLayout.AddValueList(lines, context, 1329, 1330, "0")
    End Sub
End Module

''' <summary>Procedures 760, 761, 762, 763, 764, 765.</summary>
Module PanelRecordHandler760
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T4: T1 and the standard deviations.
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, True)
    End Sub
End Module

''' <summary>Procedures 770, 771, 772, 773, 774, 775, 776, 777, 778, 779.</summary>
Module PanelRecordHandler770
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T5: T4 and a margin list (1324) with its title (1325).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, True)
        GroupSequentialLayout.AddValueList(lines, context, 1324, 1325, "0")
    End Sub
End Module

''' <summary>Procedures 780, 781, 782, 783, 784, 785, 786, 787, 788, 789.</summary>
Module PanelRecordHandler780
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T6: T4 and a margin list (1328) with its title (1329).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, True)
        GroupSequentialLayout.AddValueList(lines, context, 1328, 1329, "0")
    End Sub
End Module

''' <summary>Procedures 790, 791, 792, 793, 794, 795, 796, 797, 798, 799.</summary>
Module PanelRecordHandler790
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T7 (survival): T1, the survival fields and a margin list (1381) with its title (1382).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, False)
        GroupSequentialLayout.AddSurvivalFields(lines, context)
        GroupSequentialLayout.AddValueList(lines, context, 1381, 1382, "0")
    End Sub
End Module

''' <summary>Procedures 800, 801, 802, 803, 804, 805, 806, 807, 808, 809.</summary>
Module PanelRecordHandler800
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T8 (survival): T1, the survival fields, the test type (1310) and the two values
        ' its type 11 reads (1379, 1380).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, False)
        GroupSequentialLayout.AddSurvivalFields(lines, context)
        lines(1310) = context.AddComboBox(Enums._ButtonType.ListBox2, "", "0", 0, 0)
        GroupSequentialLayout.AddValueList(lines, context, 1379, 1380, "0")
    End Sub
End Module

''' <summary>Procedures 810, 811, 812, 813, 814, 815, 816, 817, 818, 819.</summary>
Module PanelRecordHandler810
    Public Sub BuildLayout(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        ' Field set T2 again, for the two-rate entries (the spare loader).
        TwoGroupSequentialLayout.AddTwoGroupFields(title, itemCount, lines, context, False)
        GroupSequentialLayout.AddValueList(lines, context, 1329, 1330, "0")
    End Sub
End Module
' Run entries of procedure 511 for its two design states (PanelRouter.RoutePanelByState). The
' computation of this procedure is not part of this source, so they leave the panel as it is.
' Classes, not modules, so that Process does not hide System.Diagnostics.Process.
Friend NotInheritable Class ZeroStatePanelHandler
    Public Shared Sub Process(ByRef state As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
    End Sub
End Class

Friend NotInheritable Class OneStatePanelHandler
    Public Shared Sub Process(ByRef state As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
    End Sub
End Class
