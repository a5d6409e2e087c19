' Adds the input rows of a test panel to a PanelBuilder.PanelContext, in three variants that
' follow one pattern. Each routine reads indices and names from Row_idx and Cmb_Item, and computes
' column offsets from fixed widths. Cmb_CorP_idx then chooses the caption control, the default
' text and the stored index. Every Add call's returned string is stored in the caller's
' _Temp_Report: header labels go to fixed slots and inputs go to the slots passed as r_
' parameters. The variants differ in column width, range type (Corr_GT0_LT1 or Unbounded),
' resource ids and whether a fourth combo is added.
Imports Pass2023

Partial Module LayoutBuilder5

    ''' <summary>
    ''' Lays out the four-input variant: a caption, a bounded range edit and three combo boxes, the
    ''' last one fed by Row_idx(3) and Cmb_Item(3). Row_idx and Cmb_Item must each hold at least
    ''' four entries, or the reads below throw IndexOutOfRangeException. When Cmb_CorP_idx is not 1
    ''' it indexes Fixed_Used, so it must lie in 0..11.
    ''' </summary>
    Private Sub BuildCorrelationLayout(ByVal Cmb_CorP_idx As Integer, ByVal Row_idx() As Integer, ByVal Cmb_Item() As String, ByVal r_Edt_CI_Level As Integer, ByVal r_Cmb_Tail As Integer,
                ByVal r_Txt_Ho_Caption As Integer, ByVal r_Edt_Ho_Value As Integer, ByVal r_Cmb_CorP As Integer, ByVal r_Cmd_Ho_CI As Integer, ByRef _Temp_Report As String(), ByRef oGrid As PanelBuilder.PanelContext)

        Dim t_idx As Integer = Row_idx(0)
        Dim D_df_idx As Integer = Row_idx(1)
        Dim C_df_idx As Integer = Row_idx(2)
        Dim X_df_idx As Integer = Row_idx(3)

        Dim t_Name As String = Cmb_Item(0)
        Dim D_df_Name As String = Cmb_Item(1)
        Dim C_df_Name As String = Cmb_Item(2)
        Dim X_df_Name As String = Cmb_Item(3)

        Dim H0_Value As String
        Dim Test_Value As Integer

        ' Passed as the last argument to the combos placed at Total_Width or Min_Well_Width; the
        ' caption combo gets Col_1_Width in that position instead.
        Dim Sbrk_Interval As Integer = 3

        Dim Col_1_Width As Integer = 70
        Dim Col_2_Width As Integer = 100
        Dim Col_3_Width As Integer = 250
        Dim Col_4_Width As Integer = 60

        ' The left margin; it also serves as Col_1_Left and as the position of the first label in
        ' each header row.
        Dim Col_05_Width As Integer = 35
        Dim Col_1_Left As Integer = Col_05_Width

        Dim Col_2_Left As Integer
        Dim Col_3_Left As Integer
        Dim Col_4_Left As Integer

        ' Offsets chain from the margin: 35, then 35+70-4 = 101, then 101+60+10 = 171 (this step
        ' adds Col_4_Width, not Col_2_Width), then 171+250+5 = 426.
        Col_2_Left = Col_1_Left + Col_1_Width - 4
        Col_3_Left = Col_2_Left + Col_4_Width + 10
        Col_4_Left = Col_3_Left + Col_3_Width + 5

        Dim Total_Width As Integer = Col_4_Left
        ' Fixed before the adjustment at 426+100+5 = 531 and used as the position of the fourth
        ' combo and of the last label in each header row.
        Dim Min_Well_Width As Integer = Col_4_Left + Col_2_Width + 5

        MathHelper.AdjustWidths(Col_4_Left, Min_Well_Width)

        ' Re-read here so that Total_Width follows Col_4_Left as it stands after AdjustWidths
        ' returns; Min_Well_Width is not recomputed.
        Total_Width = Col_4_Left

        Dim RW As Integer = 50

        Dim User_CI As String

        ' Chooses the range edit's default text: 1 gives Cmb_Item(0), 2 gives Cmb_Item(1), and any
        ' other value, including 0, negatives or 3 and above, gives Cmb_Item(2).
        Select Case Cmb_CorP_idx
            Case 1
                User_CI = t_Name
            Case 2
                User_CI = D_df_Name
            Case Else
                User_CI = C_df_Name
        End Select

        ' The two header rows are added only when Cmb_CorP_idx is 1; for other values, slots
        ' 211-226 and 76 keep whatever the caller left in _Temp_Report. In each row the first
        ' label comes before EndUpdate and the rest come before BeginUpdate, so new header labels
        ' belong inside that bracket.
        If Cmb_CorP_idx = 1 Then

            _Temp_Report(220) = oGrid.AddTitleLabel("", Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(221) = oGrid.AddTitleLabel(StringTable.GetResourceString(301338), Col_2_Left)
            _Temp_Report(222) = oGrid.AddTitleLabel("", Col_3_Left - 3)
            _Temp_Report(223) = oGrid.AddTitleLabel(StringTable.GetResourceString(301338), Col_4_Left)

            _Temp_Report(224) = oGrid.AddTitleLabel(StringTable.GetResourceString(1220086), Col_4_Left)
            _Temp_Report(225) = oGrid.AddTitleLabel(StringTable.GetResourceString(1220086), Col_4_Left)

            ' Lines up with the fourth combo, which uses the same Min_Well_Width position (531).
            _Temp_Report(226) = oGrid.AddTitleLabel(StringTable.GetResourceString(1220101), Min_Well_Width)

            oGrid.BeginUpdate()

            _Temp_Report(211) = oGrid.AddTitleLabel(StringTable.GetResourceString(977679), Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(212) = oGrid.AddTitleLabel(StringTable.GetResourceString(9798), Col_2_Left)
            _Temp_Report(213) = oGrid.AddTitleLabel(StringTable.GetResourceString(1111728), Col_3_Left - 3)
            _Temp_Report(214) = oGrid.AddTitleLabel(StringTable.GetResourceString(974826), Col_4_Left)

            _Temp_Report(215) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            ' Slot 217 is written before slot 216, so the label stored at 217 is added to the
            ' panel first even though both get the same text.
            _Temp_Report(217) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)
            _Temp_Report(216) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            _Temp_Report(218) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225658), Min_Well_Width)

            oGrid.BeginUpdate()

        End If

        Dim Temp As String

        ' Twelve entries, with index 0 blank. Cmb_CorP_idx indexes this table below, so 0 yields
        ' an empty suffix and values above 11 throw.
        Dim oField(11) As String
        oField(0) = ""
        oField(1) = StringTable.GetResourceString(247496)
        oField(2) = StringTable.GetResourceString(3505)
        oField(3) = StringTable.GetResourceString(3485)
        oField(4) = StringTable.GetResourceString(3465)
        oField(5) = StringTable.GetResourceString(3428)
        oField(6) = StringTable.GetResourceString(264510)
        oField(7) = StringTable.GetResourceString(124839)
        oField(8) = StringTable.GetResourceString(124833)
        oField(9) = StringTable.GetResourceString(276827)
        oField(10) = StringTable.GetResourceString(271094)
        oField(11) = StringTable.GetResourceString(276830)
        ' Fixed_Used refers to the same array as oField rather than a copy, because arrays are
        ' reference types.
        Dim Fixed_Used = oField


        Dim oStatistic As String


        ' Indices up to 3, including 0 and negatives, pass resource 21503 to the caption combo;
        ' larger indices pass 2675.
        If Cmb_CorP_idx <= 3 Then
            oStatistic = StringTable.GetResourceString(21503)
        Else
            oStatistic = StringTable.GetResourceString(2675)
        End If


        ' Index 1 gets a fixed pair of labels (slots r_Txt_Ho_Caption and 76) instead of a caption
        ' combo. H0_Value is then the same resource as Fixed_Used(1).
        If Cmb_CorP_idx = 1 Then
            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddLabel(Fixed_Used(1), Col_1_Left, 0)

            oGrid.EndUpdate()
            _Temp_Report(76) = oGrid.AddLabel(StringTable.GetResourceString(21503), Col_1_Left + Col_1_Width, 0)
            H0_Value = StringTable.GetResourceString(247496)
        Else
            ' H0_Value is placed inside every caption below; for example, Cmb_CorP_idx = 2 joins
            ' resource 1225448 with Fixed_Used(2).
            H0_Value = StringTable.GetResourceString(1225448) & Fixed_Used(Cmb_CorP_idx)

            ' Lists the slot numbers of the controls added after the caption combo, joined by
            ' resource 71756 and passed through FormatList. This variant includes r_Cmd_Ho_CI, so
            ' with slots 5, 6, 7 and 8 the list holds those four numbers.
            Temp = StringTable.GetResourceString(912292) & oGrid.FormatList(r_Edt_Ho_Value.ToString() & StringTable.GetResourceString(71756) & r_Edt_CI_Level.ToString() & StringTable.GetResourceString(71756) & r_Cmb_Tail.ToString() & StringTable.GetResourceString(71756) & r_Cmd_Ho_CI.ToString(), "") & StringTable.GetResourceString(312094)

            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                                StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225457) & Fixed_Used(Cmb_CorP_idx), oStatistic, 75,
                                                t_idx, Temp, Col_4_Width, Col_1_Left, Col_1_Width)
            oGrid.EndUpdate()

        End If

        ' Index 1 stores Row_idx(1) in the range edit; every other index stores Row_idx(2).
        If Cmb_CorP_idx = 1 Then
            Test_Value = D_df_idx
        Else
            Test_Value = C_df_idx
        End If

        ' A bounded Corr_GT0_LT1 edit with User_CI as its default text, at Col_3_Left (171) with
        ' width Col_3_Width (250).
        _Temp_Report(r_Edt_Ho_Value) = oGrid.AddRangeEdit(
                                Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225675), User_CI, 893,
                                Test_Value, "", Col_3_Width, Col_3_Left, 1)

        ' The level and tail combos share the position Total_Width and the width Col_2_Width; only
        ' their caption suffixes, default texts and numeric ids differ.
        _Temp_Report(r_Edt_CI_Level) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                        StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225519), StringTable.GetResourceString(21503), 1934, 5638, "",
                                        Col_2_Width, Total_Width, Sbrk_Interval)
        _Temp_Report(r_Cmb_Tail) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                        StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225566), StringTable.GetResourceString(2681), 1938, 5641, "",
                                        Col_2_Width, Total_Width, Sbrk_Interval)
        ' The only control that uses the fourth entries of Row_idx and Cmb_Item; it sits at
        ' Min_Well_Width.
        _Temp_Report(r_Cmd_Ho_CI) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                        StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225613), X_df_Name, 1937,
                                        X_df_idx, "", Col_2_Width, Min_Well_Width, Sbrk_Interval)
        ' Follows the EndUpdate issued after the caption control in either branch, so every input
        ' above falls between the two calls.
        oGrid.BeginUpdate()

    End Sub
    ''' <summary>
    ''' Lays out the three-input bounded variant: the caption, the range edit and the level and tail
    ''' combos, with no fourth combo. Row_idx and Cmb_Item need at least three entries. When
    ''' Cmb_CorP_idx is not 1 it must lie in 0..11.
    ''' </summary>
    Private Sub BuildPositiveCorrelationLayout(ByVal Cmb_CorP_idx As Integer, ByVal Row_idx() As Integer, ByVal Cmb_Item() As String, ByVal r_Edt_CI_Level As Integer, ByVal r_Cmb_Tail As Integer,
                  ByVal r_Txt_Ho_Caption As Integer, ByVal r_Edt_Ho_Value As Integer, ByVal r_Cmb_CorP As Integer, ByRef _Temp_Report As String(), ByRef oGrid As PanelBuilder.PanelContext)

        Dim t_idx As Integer = Row_idx(0)
        Dim D_df_idx As Integer = Row_idx(1)
        Dim C_df_idx As Integer = Row_idx(2)

        Dim t_Name As String = Cmb_Item(0)
        Dim D_df_Name As String = Cmb_Item(1)
        Dim C_df_Name As String = Cmb_Item(2)

        Dim H0_Value As String
        Dim Test_Value As Integer

        Dim Sbrk_Interval As Integer = 3

        Dim Col_1_Width As Integer = 70
        Dim Col_2_Width As Integer = 100
        Dim Col_3_Width As Integer = 270
        Dim Col_4_Width As Integer = 60

        Dim Col_05_Width As Integer = 35
        Dim Col_1_Left As Integer = Col_05_Width

        Dim Col_2_Left As Integer
        Dim Col_3_Left As Integer
        Dim Col_4_Left As Integer

        ' The same chain as the four-input layout but with Col_3_Width of 270: 35, 101, 171, then
        ' 171+270+5 = 446. No AdjustWidths call follows, so Total_Width stays 446.
        Col_2_Left = Col_1_Left + Col_1_Width - 4
        Col_3_Left = Col_2_Left + Col_4_Width + 10
        Col_4_Left = Col_3_Left + Col_3_Width + 5

        Dim Total_Width As Integer = Col_4_Left

        Dim RW As Integer = 50

        Dim User_CI As String

        Select Case Cmb_CorP_idx
            Case 1
                User_CI = t_Name
            Case 2
                User_CI = D_df_Name
            Case Else
                User_CI = C_df_Name
        End Select

        ' Unlike the four-input header, slot 223 is blank, slots 214, 224 and 225 use other
        ' resources, and neither row gets a label at a Min_Well_Width position.
        If Cmb_CorP_idx = 1 Then

            _Temp_Report(220) = oGrid.AddTitleLabel("", Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(221) = oGrid.AddTitleLabel(StringTable.GetResourceString(301338), Col_2_Left)
            _Temp_Report(222) = oGrid.AddTitleLabel("", Col_3_Left - 3)
            _Temp_Report(223) = oGrid.AddTitleLabel("", Col_4_Left)

            _Temp_Report(224) = oGrid.AddTitleLabel(StringTable.GetResourceString(301357), Col_4_Left)
            _Temp_Report(225) = oGrid.AddTitleLabel(StringTable.GetResourceString(301357), Col_4_Left)

            oGrid.BeginUpdate()

            _Temp_Report(211) = oGrid.AddTitleLabel(StringTable.GetResourceString(977679), Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(212) = oGrid.AddTitleLabel(StringTable.GetResourceString(9798), Col_2_Left)
            _Temp_Report(213) = oGrid.AddTitleLabel(StringTable.GetResourceString(1111728), Col_3_Left - 3)
            _Temp_Report(214) = oGrid.AddTitleLabel(StringTable.GetResourceString(895889), Col_4_Left)

            _Temp_Report(215) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            _Temp_Report(217) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)
            _Temp_Report(216) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            oGrid.BeginUpdate()

        End If

        Dim Temp As String

        ' The same twelve-entry table as the four-input routine, indexed by Cmb_CorP_idx in the
        ' same way.
        Dim oField(11) As String
        oField(0) = ""
        oField(1) = StringTable.GetResourceString(247496)
        oField(2) = StringTable.GetResourceString(3505)
        oField(3) = StringTable.GetResourceString(3485)
        oField(4) = StringTable.GetResourceString(3465)
        oField(5) = StringTable.GetResourceString(3428)
        oField(6) = StringTable.GetResourceString(264510)
        oField(7) = StringTable.GetResourceString(124839)
        oField(8) = StringTable.GetResourceString(124833)
        oField(9) = StringTable.GetResourceString(276827)
        oField(10) = StringTable.GetResourceString(271094)
        oField(11) = StringTable.GetResourceString(276830)
        Dim Fixed_Used = oField

        Dim oStatistic As String

        If Cmb_CorP_idx <= 3 Then
            oStatistic = StringTable.GetResourceString(21503)
        Else
            oStatistic = StringTable.GetResourceString(2675)
        End If

        If Cmb_CorP_idx = 1 Then
            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddLabel(Fixed_Used(1), Col_1_Left, 0)

            oGrid.EndUpdate()
            _Temp_Report(76) = oGrid.AddLabel(StringTable.GetResourceString(21503), Col_1_Left + Col_1_Width, 0)
            H0_Value = StringTable.GetResourceString(247496)
        Else
            H0_Value = StringTable.GetResourceString(1225448) & Fixed_Used(Cmb_CorP_idx)

            ' Only three slot numbers are listed here, one for each control added after the
            ' caption combo.
            Temp = StringTable.GetResourceString(912292) & oGrid.FormatList(r_Edt_Ho_Value.ToString() & StringTable.GetResourceString(71756) & r_Edt_CI_Level.ToString() & StringTable.GetResourceString(71756) & r_Cmb_Tail.ToString(), "") & StringTable.GetResourceString(312094)

            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                                StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225457) & Fixed_Used(Cmb_CorP_idx), oStatistic, 75,
                                                t_idx, Temp, Col_4_Width, Col_1_Left, Col_1_Width)
            oGrid.EndUpdate()
        End If

        If Cmb_CorP_idx = 1 Then
            Test_Value = D_df_idx
        Else
            Test_Value = C_df_idx

        End If

        ' The same bounded range type as the four-input layout, 20 units wider (270) at the same
        ' offset of 171.
        _Temp_Report(r_Edt_Ho_Value) = oGrid.AddRangeEdit(Enums._RangeType.Corr_GT0_LT1,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225675), User_CI, 893, Test_Value, "", Col_3_Width, Col_3_Left, 1)

        ' The level and tail combos use other caption suffixes and ids than the four-input layout
        ' (1225706 and 5558 for the level, 896017 and 3409 for the tail), and both sit at 446.
        _Temp_Report(r_Edt_CI_Level) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, 5558, "", Col_2_Width,
                                            Total_Width, Sbrk_Interval)
        _Temp_Report(r_Cmb_Tail) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", Col_2_Width,
                                            Total_Width, Sbrk_Interval)

        oGrid.BeginUpdate()

    End Sub

    ''' <summary>
    ''' Lays out the three-input variant whose range edit uses the Unbounded range type. Its column
    ''' offsets (ending at 446), header slots and level and tail combos otherwise match the bounded
    ''' three-input routine.
    ''' </summary>
    Private Sub BuildUnboundedLayout(ByVal Cmb_CorP_idx As Integer, ByVal Row_idx() As Integer, ByVal Cmb_Item() As String, ByVal r_Edt_CI_Level As Integer, ByVal r_Cmb_Tail As Integer,
                ByVal r_Txt_Ho_Caption As Integer, ByVal r_Edt_Ho_Value As Integer, ByVal r_Cmb_CorP As Integer, ByRef _Temp_Report As String(), ByRef oGrid As PanelBuilder.PanelContext)

        Dim t_idx As Integer = Row_idx(0)
        Dim D_df_idx As Integer = Row_idx(1)
        Dim C_df_idx As Integer = Row_idx(2)

        Dim t_Name As String = Cmb_Item(0)
        Dim D_df_Name As String = Cmb_Item(1)
        Dim C_df_Name As String = Cmb_Item(2)

        Dim H0_Value As String
        Dim Test_Value As Integer

        Dim Sbrk_Interval As Integer = 3

        Dim Col_1_Width As Integer = 70
        Dim Col_2_Width As Integer = 100
        Dim Col_3_Width As Integer = 270
        Dim Col_4_Width As Integer = 60

        Dim Col_05_Width As Integer = 35
        Dim Col_1_Left As Integer = Col_05_Width

        Dim Col_2_Left As Integer
        Dim Col_3_Left As Integer
        Dim Col_4_Left As Integer

        Col_2_Left = Col_1_Left + Col_1_Width - 4
        Col_3_Left = Col_2_Left + Col_4_Width + 10
        Col_4_Left = Col_3_Left + Col_3_Width + 5

        Dim Total_Width As Integer = Col_4_Left

        Dim RW As Integer = 50

        Dim User_CI As String

        Select Case Cmb_CorP_idx
            Case 1
                User_CI = t_Name
            Case 2
                User_CI = D_df_Name
            Case Else
                User_CI = C_df_Name
        End Select

        If Cmb_CorP_idx = 1 Then

            _Temp_Report(220) = oGrid.AddTitleLabel("", Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(221) = oGrid.AddTitleLabel(StringTable.GetResourceString(301338), Col_2_Left)
            _Temp_Report(222) = oGrid.AddTitleLabel("", Col_3_Left - 3)
            _Temp_Report(223) = oGrid.AddTitleLabel("", Col_4_Left)

            _Temp_Report(224) = oGrid.AddTitleLabel(StringTable.GetResourceString(301357), Col_4_Left)
            _Temp_Report(225) = oGrid.AddTitleLabel(StringTable.GetResourceString(301357), Col_4_Left)

            oGrid.BeginUpdate()

            _Temp_Report(211) = oGrid.AddTitleLabel(StringTable.GetResourceString(977679), Col_05_Width)

            oGrid.EndUpdate()

            _Temp_Report(212) = oGrid.AddTitleLabel(StringTable.GetResourceString(9798), Col_2_Left)
            ' The header's third-column label uses resource 202608 here, where both bounded
            ' variants use 1111728.
            _Temp_Report(213) = oGrid.AddTitleLabel(StringTable.GetResourceString(202608), Col_3_Left - 3)
            _Temp_Report(214) = oGrid.AddTitleLabel(StringTable.GetResourceString(895889), Col_4_Left)

            _Temp_Report(215) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            _Temp_Report(217) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)
            _Temp_Report(216) = oGrid.AddTitleLabel(StringTable.GetResourceString(1225398), Col_4_Left)

            oGrid.BeginUpdate()

        End If

        Dim Temp As String

        Dim oField(11) As String
        oField(0) = ""
        oField(1) = StringTable.GetResourceString(247496)
        oField(2) = StringTable.GetResourceString(3505)
        oField(3) = StringTable.GetResourceString(3485)
        oField(4) = StringTable.GetResourceString(3465)
        oField(5) = StringTable.GetResourceString(3428)
        oField(6) = StringTable.GetResourceString(264510)
        oField(7) = StringTable.GetResourceString(124839)
        oField(8) = StringTable.GetResourceString(124833)
        oField(9) = StringTable.GetResourceString(276827)
        oField(10) = StringTable.GetResourceString(271094)
        oField(11) = StringTable.GetResourceString(276830)
        Dim Fixed_Used = oField

        Dim oStatistic As String

        If Cmb_CorP_idx <= 3 Then
            oStatistic = StringTable.GetResourceString(21503)
        Else
            oStatistic = StringTable.GetResourceString(2675)
        End If

        If Cmb_CorP_idx = 1 Then
            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddLabel(Fixed_Used(1), Col_1_Left, 0)

            oGrid.EndUpdate()
            _Temp_Report(76) = oGrid.AddLabel(StringTable.GetResourceString(21503), Col_1_Left + Col_1_Width, 0)
            H0_Value = StringTable.GetResourceString(247496)
        Else
            H0_Value = StringTable.GetResourceString(1225448) & Fixed_Used(Cmb_CorP_idx)

            ' As in the bounded three-input routine, the list holds three slot numbers, since no
            ' fourth combo follows.
            Temp = StringTable.GetResourceString(912292) & oGrid.FormatList(r_Edt_Ho_Value.ToString() & StringTable.GetResourceString(71756) & r_Edt_CI_Level.ToString() & StringTable.GetResourceString(71756) & r_Cmb_Tail.ToString(), "") & StringTable.GetResourceString(312094)

            _Temp_Report(r_Txt_Ho_Caption) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                                StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225457) & Fixed_Used(Cmb_CorP_idx), oStatistic, 75,
                                                t_idx, Temp, Col_4_Width, Col_1_Left, Col_1_Width)
            oGrid.EndUpdate()
        End If

        If Cmb_CorP_idx = 1 Then
            Test_Value = D_df_idx
        Else
            Test_Value = C_df_idx

        End If

        ' Apart from the Unbounded range type and caption suffix 1225500, the arguments match the
        ' bounded three-input routine: default text User_CI, width 270, offset 171.
        _Temp_Report(r_Edt_Ho_Value) = oGrid.AddRangeEdit(Enums._RangeType.Unbounded,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225500), User_CI, 893, Test_Value, "",
                                            Col_3_Width, Col_3_Left, 1)

        _Temp_Report(r_Edt_CI_Level) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, 5558, "", Col_2_Width,
                                            Total_Width, Sbrk_Interval)
        _Temp_Report(r_Cmb_Tail) = oGrid.AddComboBox(Enums._ButtonType.ComboBox2,
                                            StringTable.GetResourceString(311974) & H0_Value & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", Col_2_Width,
                                            Total_Width, Sbrk_Interval)

        ' Follows the EndUpdate issued after the caption control, so the range edit and both
        ' combos fall between the two calls.
        oGrid.BeginUpdate()

    End Sub

End Module
