''' <summary>
''' Builds one of five input pages by making a fixed sequence of calls on the shared PanelContext
''' and storing each returned value at a fixed index of r. Pages 311 to 314 share one layout, with
''' nested Select Case blocks on aPage for the parts that differ, and page 315 has a layout of its
''' own with a smaller array and different slot numbers. Some slot numbers also appear as arguments,
''' in AddRow and AddNumberedCheckBox, and r itself is passed to ParseFieldValues and
''' AddSmallButtons, so a slot index is part of the layout and not just storage. Every call acts on
''' oPrint in order, so panels, cursor saves and EndUpdate / BeginUpdate pairs depend on the
''' sequence kept here.
''' </summary>
Module PageLayoutBuilder2
    ''' <summary>
    ''' Builds one input page into r, with each control at a fixed slot number. rRptName and
    ''' iArraySize2 are outputs. Any slot this method does not assign starts as Nothing after the
    ''' ReDim.
    ''' </summary>
    Public Sub BuildPage(ByRef aPage As Integer, ByRef rRptName As String, ByRef iArraySize2 As Integer, ByRef r As String(), ByRef oPrint As PanelBuilder.PanelContext)
        ' yRow1 holds 265 for the paired combos. yRow2 (353) and yRow3 (410) are set only just
        ' before the right column and are passed to its title labels, lists and range entries.
        Dim yRow1 As Integer
        Dim yRow2 As Integer
        Dim yRow3 As Integer
        Dim b As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim sCorrPrompt As String
        Dim c As Integer
        Dim c1 As Integer
        Dim c2 As Integer
        Dim c4 As Integer
        Dim r2 As Integer
        Dim xPos As Integer
        Dim r2b As Integer
        Dim msp As PanelBuilder.PassSectionWriter
        ' Only pages 311 to 315 are handled. Any other value adds no controls and leaves rRptName,
        ' iArraySize2 and r as the caller passed them.
        Select Case aPage
            ' Code outside the nested Select Case blocks in this branch runs for all four pages,
            ' so a change there affects 311, 312, 313 and 314 alike.
            Case 311, 312, 313, 314
                ' Page 314 has its own report name, while pages 311 to 313 share one.
                If aPage = 314 Then
                    rRptName = StringTable.GetResourceString(1037525)
                Else
                    rRptName = StringTable.GetResourceString(1037652)
                End If

                ' ReDim r(181) gives indices 0 to 181, so 182 slots. r(181) is the top slot and is
                ' filled by AddFirstCheckBox further down. No branch of this method assigns r(0).
                iArraySize2 = 181
                ReDim r(iArraySize2)
                ' c1 is passed as the last argument of the first panel's list, entry and range
                ' controls on pages 311 to 314. Page 315 passes 0 in that place for lists and
                ' leaves it off for range entries.
                c1 = 150
                ' This call passes -1 as a third argument, which the page 315 call leaves out.
                ' Both calls use 150, 270 and True.
                oPrint.AddPanel(150, 270, -1, True)
                Select Case aPage
                    Case 311, 312, 313
                        r(1) = oPrint.BuildSummary(1, 890, 2003, oPrint.FormatList(StringTable.GetResourceString(1043076), ""), 120)
                    ' Page 314 gets no summary, so this method does not fill r(1) on that page.
                    Case 314
                End Select
                r(41) = oPrint.AddSectionHeader(StringTable.GetResourceString(1043101))
                ' Only c, c4 and r2 reach a control, in the r(7) list call just after this block.
                ' For example, page 312 gives r(7) ids 1953 and 3423 with 110, and page 314 gives
                ' it 1955, 3425 and the larger 200.
                Select Case aPage
                    Case 311
                        c = 1949
                        c4 = 3410
                        r2 = 110
                        r2b = 350
                    Case 312
                        c = 1953
                        c4 = 3423
                        r2 = 110
                        r2b = 350
                    Case 313
                        c = 1954
                        c4 = 3424
                        r2 = 110
                        r2b = 350
                    Case 314
                        c = 1955
                        c4 = 3425
                        r2 = 200
                        r2b = 450
                End Select
                r(7) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, c, c4, "", r2, 0, c1)
                ' These two combos take no page-specific values, so pages 311 to 314 all get the
                ' same pair in slots 163 and 70.
                r(163) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841615), StringTable.GetResourceString(2740), 888, 2004, 110)
                r(70) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 110)
                ' Apart from the last id of r(5), the 311, 312 and 313 branches add the same
                ' controls in the same order with the same arguments. Keeping those pages alike
                ' therefore means editing all three branches.
                Select Case aPage
                    Case 311
                        r(38) = oPrint.AddSectionHeader(StringTable.GetResourceString(247586))
                        r(39) = oPrint.AddSectionHeader(StringTable.GetResourceString(841678))
                        r(9) = oPrint.AddEntryBox(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747, "", 0, 0, c1)
                        r(8) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029, "", 0, 0, c1)
                        r(40) = oPrint.AddSectionHeader(StringTable.GetResourceString(301357))
                        r(6) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015, "", 0, 0, c1)
                        r(149) = oPrint.AddSectionHeader(StringTable.GetResourceString(949829))
                        ' r(14) is added only when aPage is 311. This method never fills that slot
                        ' on pages 312, 313 or 314.
                        If aPage = 311 Then
                            r(14) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043154), StringTable.GetResourceString(27325), 898, 3411, "", 0, 0, c1)
                        End If
                        ' The r(5) entry is the same on every page except its last id: 3412, 3420,
                        ' 3421 and 3422 for pages 311 to 314.
                        r(5) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043195), StringTable.GetResourceString(879719), 898, 3412, "", 0, 0, c1)
                    Case 312
                        r(38) = oPrint.AddSectionHeader(StringTable.GetResourceString(247586))
                        r(39) = oPrint.AddSectionHeader(StringTable.GetResourceString(841678))
                        r(9) = oPrint.AddEntryBox(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747, "", 0, 0, c1)
                        r(8) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029, "", 0, 0, c1)
                        r(40) = oPrint.AddSectionHeader(StringTable.GetResourceString(301357))
                        r(6) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015, "", 0, 0, c1)
                        r(149) = oPrint.AddSectionHeader(StringTable.GetResourceString(949829))
                        If aPage = 311 Then
                            r(14) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043154), StringTable.GetResourceString(27325), 898, 3411, "", 0, 0, c1)
                        End If
                        r(5) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043195), StringTable.GetResourceString(879719), 898, 3420, "", 0, 0, c1)
                    Case 313
                        r(38) = oPrint.AddSectionHeader(StringTable.GetResourceString(247586))
                        r(39) = oPrint.AddSectionHeader(StringTable.GetResourceString(841678))
                        r(9) = oPrint.AddEntryBox(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747, "", 0, 0, c1)
                        r(8) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029, "", 0, 0, c1)
                        r(40) = oPrint.AddSectionHeader(StringTable.GetResourceString(301357))
                        r(6) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015, "", 0, 0, c1)
                        r(149) = oPrint.AddSectionHeader(StringTable.GetResourceString(949829))
                        If aPage = 311 Then
                            r(14) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043154), StringTable.GetResourceString(27325), 898, 3411, "", 0, 0, c1)
                        End If
                        r(5) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043195), StringTable.GetResourceString(879719), 898, 3421, "", 0, 0, c1)
                    ' Page 314 skips r(39), r(9) and r(14). This method leaves those slots
                    ' unfilled there.
                    Case 314
                        r(38) = oPrint.AddSectionHeader(StringTable.GetResourceString(247586))
                        r(8) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029, "", 0, 0, c1)
                        r(40) = oPrint.AddSectionHeader(StringTable.GetResourceString(301357))
                        r(6) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015, "", 0, 0, c1)
                        r(149) = oPrint.AddSectionHeader(StringTable.GetResourceString(949829))
                        r(5) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043195), StringTable.GetResourceString(879719), 898, 3422, "", 0, 0, c1)
                End Select

                ' Only the four paired combos below read yRow1. The left ones pass it as is and
                ' the right ones pass yRow1 - 5.
                yRow1 = 265
                r(44) = oPrint.AddSectionHeader(StringTable.GetResourceString(1043236))
                ' sCorrPrompt is read once, as the prompt argument of r(43). That is the only list
                ' control in this layout with a non-empty prompt.
                sCorrPrompt = StringTable.GetResourceString(1043291)
                r(43) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1036542), 0, 1947, 3413, sCorrPrompt, 150, 0, c1)
                r(42) = oPrint.AddSubHeading(StringTable.GetResourceString(1043481), 296, 0)
                ' From here the calls run in EndUpdate / BeginUpdate pairs around single controls,
                ' and the run always ends back in BeginUpdate. Moving either call of a pair
                ' changes which controls are added between them.
                oPrint.EndUpdate()
                r(53) = oPrint.AddSubHeading(StringTable.GetResourceString(1043532), 285, 356)
                oPrint.BeginUpdate()
                r(4) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043585), StringTable.GetResourceString(1043658), 892, 3414, "", yRow1, 0, 25)
                oPrint.EndUpdate()
                ' This is the right-hand partner of r(4): it sits at x 356 and 5 units higher.
                ' With yRow1 = 265 that puts it at 260.
                r(2) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043681), StringTable.GetResourceString(1043658), 893, 3415, "", yRow1 - 5, 356, 25)
                oPrint.BeginUpdate()
                ' r(180) and r(179) form a second pair. r(180) passes 893 with 3414, where r(4)
                ' passed 892 with 3414, and r(179) repeats r(2)'s 893 and 3415.
                r(180) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043754), StringTable.GetResourceString(1043658), 893, 3414, "", yRow1, 0, 25)
                oPrint.EndUpdate()
                r(179) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043827), StringTable.GetResourceString(1043658), 893, 3415, "", yRow1 - 5, 356, 25)
                oPrint.BeginUpdate()
                r(45) = oPrint.AddSubHeading(StringTable.GetResourceString(1043900), 604)
                ' The cursor is saved before the left-column title labels. The matching
                ' RestoreCursor call comes only after SaveLayout, just before SetPosition moves
                ' placement to x 356 for the right column.
                oPrint.SaveCursor()
                r(35) = oPrint.AddTitleLabel(StringTable.GetResourceString(237004))
                oPrint.EndUpdate()
                r(36) = oPrint.AddTitleLabel(StringTable.GetResourceString(842861), 98)
                oPrint.BeginUpdate()
                ' These values give shared geometry for the first column's list/range pairs. Each
                ' range entry gets n2 - 5 = 230 and xPos + 35 = 80.
                n3 = 45
                b = 3
                c2 = 25
                n2 = 235
                xPos = 45

                ' All three left-column lists use ids 1946 and 3416 and the geometry n3, xPos and
                ' b. They differ only in label and third argument: 12, 18 and 0. Their range
                ' entries pass 308, 308 and 307.
                r(145) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1039016), 12, 1946, 3416, "", n3, xPos, b)
                oPrint.EndUpdate()
                r(161) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 308, 3417, "", n2 - 5, xPos + 35, c2)
                oPrint.BeginUpdate()
                r(146) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1039063), 18, 1946, 3416, "", n3, xPos, b)
                oPrint.EndUpdate()
                r(3) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(9731), 308, 3417, "", n2 - 5, xPos + 35, c2)
                oPrint.BeginUpdate()
                r(168) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1039110), 0, 1946, 3416, "", n3, xPos, b)
                oPrint.EndUpdate()
                r(162) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 3417, "", n2 - 5, xPos + 35, c2)
                oPrint.BeginUpdate()
                yRow2 = 353
                yRow3 = 410
                ' SaveLayout runs after the last left-column control and before RestoreCursor.
                ' Swapping these calls, or adding controls between them, changes which controls
                ' come before the saved layout.
                oPrint.SaveLayout()
                oPrint.RestoreCursor()
                ' The x value 356 is the same one used for r(2) and r(179), which keeps this
                ' column under those combos.
                oPrint.SetPosition(3, 356, 50)
                r(34) = oPrint.AddTitleLabel(StringTable.GetResourceString(237004), yRow2)
                oPrint.EndUpdate()
                r(33) = oPrint.AddTitleLabel(StringTable.GetResourceString(842861), yRow3)
                oPrint.BeginUpdate()

                ' Right-column lists pass yRow2 (353) where the left ones passed xPos (45). Their
                ' third arguments are 1 and 2, against 12, 18 and 0 on the left.
                r(169) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1039157), 1, 1946, 3416, "", n3, yRow2, b)
                oPrint.EndUpdate()
                ' Right-column range entries pass 3 and yRow3 (410) in the places where the left
                ' column passed xPos + 35 and c2.
                r(164) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 308, 3417, "", n2 - 5, 3, yRow3)
                oPrint.BeginUpdate()
                r(170) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1039204), 2, 1946, 3416, "", n3, yRow2, b)
                oPrint.EndUpdate()
                r(165) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(1039251), StringTable.GetResourceString(21503), 307, 3417, "", n2 - 5, 3, yRow3)
                oPrint.BeginUpdate()
                ' Each number is an r slot filled above, listed in the order the controls were
                ' added. First come the combo pairs 4/180 and 2/179, then each list followed by
                ' its range entry. If a slot is renumbered above, this list must change with it,
                ' or the wrong controls end up grouped.
                oPrint.AddRow(New Integer() {4, 180, 2, 179, 145, 161, 146, 3, 168, 162, 169, 164, 170, 165})

                ' The second panel, 175 by 120, holds two section headers and three combos with no
                ' page-specific values. It is the same on pages 311 to 314.
                oPrint.AddPanel(175, 120)
                r(30) = oPrint.AddSectionHeader(StringTable.GetResourceString(845523))
                r(153) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845589), StringTable.GetResourceString(1041227), 1017, 2105)
                r(31) = oPrint.AddSectionHeader(StringTable.GetResourceString(180616))
                r(151) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(911248), StringTable.GetResourceString(1043985), 900, 3418)
                r(152) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(911312), StringTable.GetResourceString(1044000), 899, 3419)
                ' The third panel, 90 by 60, starts the options area. Pages 311 to 313 and page
                ' 314 add different check boxes here before ParseFieldValues runs.
                oPrint.AddPanel(90, 60)
                r(28) = oPrint.AddSectionHeader(StringTable.GetResourceString(845779))
                Select Case aPage
                    Case 311, 312, 313
                        r(11) = oPrint.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                        r(178) = oPrint.AddCheckBox(StringTable.GetResourceString(1041285), 1, 1032, 0)
                        ' The argument 112 matches the slot that receives AddSubOptions two lines
                        ' below. Keep the two equal if either is renumbered.
                        r(37) = oPrint.AddNumberedCheckBox(112)
                        ' This is the same EndUpdate / BeginUpdate wrapping used for the column
                        ' controls, here around the single AddSubOptions call. Page 315 wraps its
                        ' AddSubOptions the same way.
                        oPrint.EndUpdate()
                        r(112) = oPrint.AddSubOptions()
                        oPrint.BeginUpdate()
                    ' On page 314 only r(173) is filled here, so slots 11, 178, 37 and 112 stay
                    ' Nothing on that page.
                    Case 314
                        r(173) = oPrint.AddCheckBox(StringTable.GetResourceString(911357), 1, 1032, StringTable.GetResourceString(1044011))
                End Select
                ' Both branches make this call at the same point: after the sub options and before
                ' the five check boxes below. Both pass OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, r, oPrint)
                ' These five check boxes use different slots per branch: 181, 90, 177, 47 and 48
                ' here, and 161, 90, 170, 47 and 30 on page 315.
                r(181) = oPrint.AddFirstCheckBox()
                r(90) = oPrint.AddThirdCheckBox()
                r(177) = oPrint.AddExtraCheckBox()
                r(47) = oPrint.AddSecondCheckBox()
                r(48) = oPrint.AddLastCheckBox()
                ' The four list items below share 5, 3361 and 2331 and the size set here. Page 315
                ' uses 90 by 60 for its list items instead.
                oPrint.SetSize(120, 60)
                r(20) = oPrint.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                r(22) = oPrint.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                r(56) = oPrint.AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                r(57) = oPrint.AddListItem(StringTable.GetResourceString(1044028), 5, 3361, 2331, 0, 0, 0)
                r(50) = oPrint.AddSectionHeader(StringTable.GetResourceString(846160))
                ' The text box call is identical on page 315, including ids 1034 and 510.
                r(13) = oPrint.AddTextBoxControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                Select Case aPage
                    Case 311, 312, 313
                        ' msp is filled only for pages 311 to 313. Page 314 builds its own plot
                        ' section below and never passes msp on.
                        msp.CaptionId15 = 58
                        msp.CaptionId27 = 59
                        msp.CaptionId28 = 108
                        msp.CaptionId30 = 109
                        msp.CaptionId12 = 110
                        msp.CaptionId13 = 111
                        msp.CaptionId22 = 113
                        msp.CaptionId23 = 114
                        msp.CaptionId24 = 115
                        msp.CaptionId17 = 116
                        msp.CaptionId18 = 117
                        msp.CaptionId19 = 118
                        msp.CaptionId06 = 119
                        msp.CaptionId07 = 120
                        msp.CaptionId08 = 121
                        msp.CaptionId09 = 122

                        ' Pages 311 to 313 pass 1952, msp and 195. Page 315 uses the shorter form
                        ' without msp, passing 1924 and 150, and page 314 never calls
                        ' AddSmallButtons.
                        PanelBuilder.AddSmallButtons(1952, msp, r, oPrint, 195)
                    Case 314
                        ' Page 314 adds its own 170 by 195 panel with a plot button, two check
                        ' boxes, two labels and two lists. Both lists pass id 1952, the same id
                        ' pages 311 to 313 hand to AddSmallButtons.
                        oPrint.AddPanel(170, 195)
                        r(51) = oPrint.AddSectionHeader(StringTable.GetResourceString(903657))
                        oPrint.SaveCursor()
                        r(174) = oPrint.AddCheckBox(StringTable.GetResourceString(943655), 1, 1032)
                        r(54) = oPrint.BuildPlotButton()
                        oPrint.EndUpdate()
                        r(55) = oPrint.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                        oPrint.BeginUpdate()
                        r(52) = oPrint.AddSectionHeader(StringTable.GetResourceString(313433))
                        r(15) = oPrint.AddLabel(StringTable.GetResourceString(887493))
                        oPrint.EndUpdate()
                        ' The second label's position is computed from oPrint.BaseTop and
                        ' oPrint.OffsetBase as they stand when this line runs, after r(15) has
                        ' been added, then moved 3 units lower.
                        r(27) = oPrint.AddLabel(StringTable.GetResourceString(887542), oPrint.BaseTop + oPrint.OffsetBase - 3)
                        oPrint.BeginUpdate()
                        r(23) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(887608), 0, 1952, 1043)
                        r(24) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(887684), 0, 1952, 1044)
                End Select
                ' All four pages rejoin here for the report panel. Slots 18, 21, 60, 61, 62, 19
                ' and 154 to 158 are filled on every page from 311 to 314.
                oPrint.AddPanel(170, 150)
                r(18) = oPrint.AddReportSection()
                oPrint.SetSize(90, 60)
                ' The report options use 2332 where the list items above used 2331. Apart from
                ' their labels, the list items and options all pass 5 and 3361.
                r(21) = oPrint.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                r(60) = oPrint.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                r(61) = oPrint.AddListOption(StringTable.GetResourceString(994361), 5, 3361, 2332, 0, 0, 0)
                r(62) = oPrint.AddListOption(StringTable.GetResourceString(1041448), 5, 3361, 2332, 0, 0, 0)
                r(19) = oPrint.AddSectionHeader(StringTable.GetResourceString(846438))
                ' No RestoreCursor follows this save before the method returns on pages 311 to
                ' 314. All five combos are therefore added in one run at 135 by 140, whereas page
                ' 315 restores the cursor part way to start a second column.
                oPrint.SaveCursor()
                oPrint.SetSize(135, 140)
                r(156) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                r(157) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                r(154) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                ' These two combos reuse the label strings of the range entries in r(5) and r(14),
                ' with ids 1950 and 1951.
                r(158) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043195), StringTable.GetResourceString(883264), 1950, 1132)
                r(155) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1043154), StringTable.GetResourceString(883252), 1951, 1132)

            ' Page 315 uses ReDim r(170), so indices 0 to 170, and r(170) is filled by
            ' AddExtraCheckBox. Slot meanings differ from the other pages: here r(2), r(3) and
            ' r(4) hold range entries, while on pages 311 to 314 r(2) and r(4) are combos.
            Case 315
                rRptName = StringTable.GetResourceString(878039)

                iArraySize2 = 170
                ReDim r(iArraySize2)
                oPrint.AddPanel(150, 270, True)
                ' Page 315 calls BuildSummary with four arguments, starting 2 and 1956, where
                ' pages 311 to 313 pass five arguments starting 1, 890 and 2003.
                r(1) = oPrint.BuildSummary(2, 1956, oPrint.FormatList(StringTable.GetResourceString(1044063), ""), 150)
                r(40) = oPrint.AddSectionHeader(StringTable.GetResourceString(1044110))
                ' r(41) holds a list control with its own prompt string here. Pages 311 to 314 put
                ' a section header in that slot.
                r(41) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1044161), 0, 1958, 3426, StringTable.GetResourceString(1044192), 80, 0, 0)
                r(34) = oPrint.AddSectionHeader(StringTable.GetResourceString(977105))
                ' This list uses page 311's ids, 1949 and 3410, but passes 80 and 0 in the places
                ' where that page passes 110 and c1.
                r(7) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1949, 3410, "", 80, 0, 0)
                r(38) = oPrint.AddSectionHeader(StringTable.GetResourceString(247586))
                r(33) = oPrint.AddSectionHeader(StringTable.GetResourceString(841678))
                ' r(9) and r(8) repeat the pages 311 to 313 calls with the same ids but leave off
                ' the trailing arguments.
                r(9) = oPrint.AddEntryBox(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747)
                r(8) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                r(32) = oPrint.AddSectionHeader(StringTable.GetResourceString(301357))
                ' Page 315 uses range type N_GE4 with its own ids here, where pages 311 to 314 use
                ' CountAtLeast1Range.
                r(6) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 340, 3427)
                r(35) = oPrint.AddSectionHeader(StringTable.GetResourceString(1044209))
                ' r(2) and r(3) reuse the labels of page 311's r(14) and r(5), but pass 341 where
                ' those passed 898. Their last ids are 3411 and 3428.
                r(2) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043154), StringTable.GetResourceString(27325), 341, 3411)
                r(3) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1043195), StringTable.GetResourceString(879719), 341, 3428)
                r(10) = oPrint.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(883257), 0, 1957, 1040, "", 120, 0, 0)
                r(36) = oPrint.AddSectionHeader(StringTable.GetResourceString(1044264))
                ' This is the only Prop01 range entry in the method, and it is stored in r(4).
                r(4) = oPrint.AddRangeEntry(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1044313), StringTable.GetResourceString(89543), 341, 3429)
                oPrint.AddPanel(95, 60)
                r(29) = oPrint.AddSectionHeader(StringTable.GetResourceString(845779))
                r(11) = oPrint.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 matches the slot filled by AddSubOptions two lines below, as 112
                ' does on pages 311 to 313. Keep the two numbers equal.
                r(28) = oPrint.AddNumberedCheckBox(46)
                oPrint.EndUpdate()
                r(46) = oPrint.AddSubOptions()
                oPrint.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, r, oPrint)
                r(161) = oPrint.AddFirstCheckBox()
                r(90) = oPrint.AddThirdCheckBox()
                r(170) = oPrint.AddExtraCheckBox()
                r(47) = oPrint.AddSecondCheckBox()
                r(30) = oPrint.AddLastCheckBox()
                oPrint.SetSize(90, 60)
                r(20) = oPrint.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Page 315 has four list items in slots 20, 140, 141 and 22, where the other pages
                ' use 20, 22, 56 and 57. Two of the labels differ as well.
                r(140) = oPrint.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                r(141) = oPrint.AddListItem(StringTable.GetResourceString(889492), 5, 3361, 2331, 0, 0, 0)
                r(22) = oPrint.AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                r(31) = oPrint.AddSectionHeader(StringTable.GetResourceString(846160))
                r(13) = oPrint.AddTextBoxControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(1924, r, oPrint, 150)

                oPrint.AddPanel(170, 150)
                r(18) = oPrint.AddReportSection()
                oPrint.SetSize(90, 60)

                ' The report options go to slots 21, 143, 144 and 145 here. Pages 311 to 314 use
                ' 21, 60, 61 and 62.
                r(21) = oPrint.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                r(143) = oPrint.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                r(144) = oPrint.AddListOption(StringTable.GetResourceString(889492), 5, 3361, 2332, 0, 0, 0)
                r(145) = oPrint.AddListOption(StringTable.GetResourceString(994082), 5, 3361, 2332, 0, 0, 0)
                r(19) = oPrint.AddSectionHeader(StringTable.GetResourceString(846438))
                oPrint.SaveCursor()
                ' The first four combos are placed at size 115 by 140 from the point saved just
                ' above.
                oPrint.SetSize(115, 140)
                r(150) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(994109), 436, 1132)
                r(155) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                r(153) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                r(157) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' This is the only RestoreCursor after that save. SetPosition then starts a second
                ' column, which holds the last three combos.
                oPrint.RestoreCursor()
                oPrint.SetPosition(325, 110, 140)
                r(151) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1044358), StringTable.GetResourceString(883252), 1951, 1132)
                r(152) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1044385), StringTable.GetResourceString(883264), 1950, 1132)
                ' The other two combos in this column reuse ids 1951 and 1950 from pages 311 to
                ' 314. This last one passes 1880, which no other page uses.
                r(156) = oPrint.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1028245), StringTable.GetResourceString(86682), 1880, 1132)

        End Select
    End Sub
End Module
