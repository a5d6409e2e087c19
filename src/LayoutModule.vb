' Builds the control layout for one report number by filling a string array with the results of
' builder calls on a panel context. BuildLayout only handles report 5: it sets the title, sizes
' the array, and then adds controls in a fixed order across several panels. Each control's result
' goes into a fixed slot of Rpt. The slot numbers work as keys and do not follow the order of the
' calls. The cursor and state calls in the later panels group the combo boxes, so the order of
' those calls matters.
Imports Pass2023.Enums


Module LayoutModule
    ''' <summary>
    ''' All five parameters are ByRef, but only UN, MAXRN, Rpt and the FarPoint context are changed.
    ''' RN is only read. For any RN other than 5, the Select Case does nothing, so the caller's UN,
    ''' MAXRN and Rpt come back unchanged.
    ''' </summary>
    Public Sub BuildLayout(ByRef RN As Integer, ByRef UN As String, ByRef MAXRN As Integer, ByRef Rpt As String(), ByRef FarPoint As PanelBuilder.PanelContext)
        Select Case RN
            Case 5 'Reporting Setup R3060
                UN = StringTable.GetResourceString(889648)
                MAXRN = 450
                ' ReDim without Preserve drops whatever the caller had in Rpt. With MAXRN = 450 it
                ' creates slots 0 through 450, which is 451 elements. The highest slot written
                ' below is 450, so MAXRN cannot drop under 450 without an out-of-range error.
                ReDim Rpt(MAXRN)
                ' This is the only AddPanel call that passes a third argument (True). The later
                ' panels are opened with two arguments.
                FarPoint.AddPanel(238, 270, True)

                Dim Str As String
                Dim FromView As String = StringTable.GetResourceString(889743)
                Dim Join As String = StringTable.GetResourceString(878116)
                ' The query pieces are joined with resource 39637 between them, giving FromView,
                ' separator, Join. Str is reused and overwritten twice below, so each block must
                ' use it before the next assignment.
                Str = FromView + StringTable.GetResourceString(39637) + Join

                ' The combined string goes through FormatList with an empty second argument before
                ' BuildSummary stores the result in slot 1.
                Rpt(1) = FarPoint.BuildSummary(0, 1234, FarPoint.FormatList(Str, ""), 150)
                ' These two labels share the x value 550 and differ only in the third argument, -3
                ' here and 17 on the next line, which is a gap of 20.
                Rpt(40) = FarPoint.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                Rpt(41) = FarPoint.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                Rpt(38) = FarPoint.AddHeader(StringTable.GetResourceString(247586))
                Rpt(292) = FarPoint.AddHeader(StringTable.GetResourceString(841678))

                Rpt(9) = FarPoint.BuildRangeBox(_RangeType.[Power], StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Rpt(8) = FarPoint.BuildRangeBox(_RangeType.[Alpha], StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                Rpt(293) = FarPoint.AddHeader(StringTable.GetResourceString(301357))

                Dim FROMVIEW2 As String = StringTable.GetResourceString(878261)
                Dim WHEREEXPR2 As String = StringTable.GetResourceString(878310)
                Dim GROUPOBJ2 As String = StringTable.GetResourceString(878349)
                Dim HAVINGSTR2 As String = StringTable.GetResourceString(878390)

                ' This is four pieces with three separators, for example FROMVIEW2, sep,
                ' WHEREEXPR2, sep, GROUPOBJ2, sep, HAVINGSTR2. This replaces the two-piece Str
                ' used for slot 1.
                Str = FROMVIEW2 + StringTable.GetResourceString(39637) + WHEREEXPR2 + StringTable.GetResourceString(39637) + GROUPOBJ2 + StringTable.GetResourceString(39637) + HAVINGSTR2
                ' The control text is resource 841932 with Str appended to it, so the prefix is
                ' placed before the whole joined query.
                Rpt(400) = FarPoint.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + Str, 325)
                ' The three NGroup boxes (slots 406, 417 and 397) share the caption resource 2701
                ' and the value 1794. They differ only in the label resource and the last
                ' argument: 3282, 1064 and 3284.
                Rpt(406) = FarPoint.BuildRangeBox(_RangeType.[NGroup], StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                Rpt(417) = FarPoint.BuildRangeBox(_RangeType.[NGroup], StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                Rpt(397) = FarPoint.BuildRangeBox(_RangeType.[NGroup], StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                Rpt(398) = FarPoint.BuildRangeBox(_RangeType.[Ratio_Alloc], StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                Rpt(429) = FarPoint.BuildRangeBox(_RangeType.[N_GE3], StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                Rpt(430) = FarPoint.BuildRangeBox(_RangeType.[Percent], StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Dim FROMVIEW3 As String = StringTable.GetResourceString(878514)
                Dim WHEREEXPR3 As String = StringTable.GetResourceString(878533)
                Dim GROUPOBJR3 As String = StringTable.GetResourceString(878542)
                ' This is a three-piece join with no HAVING part, and it overwrites the four-piece
                ' Str that slot 400 already used.
                Str = FROMVIEW3 + StringTable.GetResourceString(39637) + WHEREEXPR3 + StringTable.GetResourceString(39637) + GROUPOBJR3

                Rpt(401) = FarPoint.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(872426), StringTable.GetResourceString(841932) + Str, 325)
                ' This reuses the label resources of slots 398 and 430 (842028 and 842078) but
                ' passes different last arguments (3285 and 3287 instead of 3283 and 3289). The
                ' control text alone does not tell these pairs apart.
                Rpt(422) = FarPoint.BuildRangeBox(_RangeType.[Ratio_Alloc], StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                Rpt(428) = FarPoint.BuildRangeBox(_RangeType.[Percent], StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                Rpt(294) = FarPoint.AddHeader(StringTable.GetResourceString(824698))

                Rpt(142) = FarPoint.BuildToolButton(_ToolButton.Survival, 583) '?as Cox Prop Haz?
                ' The same InputSpreadsheet button call (0, 2909) is made three times, into slots
                ' 337, 342 and 343. Each result is kept in its own slot, so changing one slot does
                ' not affect the others.
                Rpt(337) = FarPoint.BuildToolButton(_ToolButton.InputSpreadsheet, 0, 2909)
                Rpt(3) = FarPoint.BuildRangeBox(_RangeType.[HR], StringTable.GetResourceString(889760), StringTable.GetResourceString(889831), 1235, 2786)  ' Haz Ratio
                ' This combo and the range box in slot 3 use the same range type HR.
                Rpt(2) = FarPoint.BuildVarSelectCombo(_RangeType.[HR], StringTable.GetResourceString(889840), StringTable.GetResourceString(889865))
                Rpt(302) = FarPoint.AddHeader(StringTable.GetResourceString(878639))   'rate reduction
                Rpt(342) = FarPoint.BuildToolButton(_ToolButton.InputSpreadsheet, 0, 2909)   ' direct spreadsheet
                Rpt(4) = FarPoint.BuildRangeBox(_RangeType.[GE0_Accrual_Int], StringTable.GetResourceString(877034), StringTable.GetResourceString(21503), 339, 2765) 'GE0_Accrual
                ' The list is stored in slot 44, and its values 2151 and 2856 are each one less
                ' than the 2152 and 2857 passed to the var-select button in slot 5 on the next
                ' line.
                Rpt(44) = FarPoint.BuildListWithSource(_ButtonType.ListBox2, StringTable.GetResourceString(877093), 0, 2151, 2856, StringTable.GetResourceString(889938), 230)
                Rpt(5) = FarPoint.BuildVarSelectButton(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(877159), StringTable.GetResourceString(877212), 2152, 2857)
                Rpt(112) = FarPoint.BuildRangeBox(_RangeType.[Times_Total_Int], StringTable.GetResourceString(877219), StringTable.GetResourceString(9731), 339, 2766) 'Times
                Rpt(145) = FarPoint.AddHeader(StringTable.GetResourceString(889947))  'proportion 
                Rpt(343) = FarPoint.BuildToolButton(_ToolButton.InputSpreadsheet, 0, 2909)   ' direct spreadsheet
                ' The four Prop_GE0_LT1 combos go to slots 10, 123, 118 and 128. Slot 118 reuses
                ' the label resource 890074 of slot 10 with a different second resource.
                Rpt(10) = FarPoint.BuildSingleVarSelectCombo(_RangeType.[Prop_GE0_LT1], StringTable.GetResourceString(890074), StringTable.GetResourceString(890099))
                Rpt(123) = FarPoint.BuildSingleVarSelectCombo(_RangeType.[Prop_GE0_LT1], StringTable.GetResourceString(890132), StringTable.GetResourceString(890157))
                Rpt(118) = FarPoint.BuildSingleVarSelectCombo(_RangeType.[Prop_GE0_LT1], StringTable.GetResourceString(890074), StringTable.GetResourceString(874805))  'col B-R
                Rpt(128) = FarPoint.BuildSingleVarSelectCombo(_RangeType.[Prop_GE0_LT1], StringTable.GetResourceString(890220), StringTable.GetResourceString(890245))
                '-----------------------------------------------------------------------------------------------------------------
                FarPoint.AddPanel(260, 100)
                Rpt(295) = FarPoint.AddHeader(StringTable.GetResourceString(890308))
                Rpt(144) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890327), StringTable.GetResourceString(890356))    'multivariate model

                FarPoint.AddPanel(90, 60)
                Rpt(296) = FarPoint.AddHeader(StringTable.GetResourceString(845779))

                ' The first two check boxes pass 1 as the second argument, and the third (slot
                ' 334) passes 0. All three share 1032.
                Rpt(11) = FarPoint.AddCheckBox(StringTable.GetResourceString(890439), 1, 1032) 'run model
                Rpt(335) = FarPoint.AddCheckBox(StringTable.GetResourceString(890506), 1, 1032)    'run model on other DB
                Rpt(334) = FarPoint.AddCheckBox(StringTable.GetResourceString(890563), 0, 1032)
                ' The argument 46 matches the slot that the figure check box fills two lines
                ' below.
                Rpt(28) = FarPoint.AddNumberedCheckBox(46) 'exp proteins
                ' The figure check box in slot 46 is created between EndUpdate and BeginUpdate, so
                ' these two calls surround it. Moving it, or moving either call, changes which
                ' side of the update bracket it falls on.
                Call FarPoint.EndUpdate()
                Rpt(46) = FarPoint.AddFigureCheckBox()    'N Figure
                Call FarPoint.BeginUpdate()
                ' These builder calls take no arguments. They are written into slots 161, 90, 450
                ' and 47 in that order, so the context decides what each one produces.
                Rpt(161) = FarPoint.AddFirstCheckBox() 'R2
                Rpt(90) = FarPoint.AddThirdCheckBox()   'graphical which
                Rpt(450) = FarPoint.AddFourthCheckBox()    'multiple proportional hazard?
                Rpt(47) = FarPoint.AddSecondCheckBox()   'Prop Haz
                Rpt(300) = FarPoint.AddExtraOption()
                ' The first two list items pass 4 as the second argument and the third (slot 341)
                ' passes 1. All three share 3361, 2331 and zeros.
                Rpt(20) = FarPoint.AddListItem(StringTable.GetResourceString(890618), 4, 3361, 2331, 0, 0, 0) 'alpha spending function
                Rpt(336) = FarPoint.AddListItem(StringTable.GetResourceString(890641), 4, 3361, 2331, 0, 0, 0)
                Rpt(341) = FarPoint.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                Rpt(301) = FarPoint.AddHeader(StringTable.GetResourceString(846160)) ' Biomarker
                Rpt(13) = FarPoint.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Only CaptionId32 and CaptionId31 are set before the writer is passed to
                ' AddLargeButtons together with the same Rpt array and context.
                Dim Section As PanelBuilder.PassSectionWriter
                Section.CaptionId32 = 86
                Section.CaptionId31 = 14
                Call PanelBuilder.AddLargeButtons(1428, Section, Rpt, FarPoint, 200)
                ' Stratification
                '-----------------------------------------------------------------------------------------------------------------------
                FarPoint.AddPanel(130, 170)
                ' The stratification option is added right after the 130-by-170 panel opens, and
                ' before the size is changed to 90-by-60 for the PFS option that follows.
                Rpt(18) = FarPoint.AddStratificationOption()
                FarPoint.SetSize(90, 60)
                ' This call passes 2332 where the AddListItem calls above used 2331. The remaining
                ' arguments match.
                Rpt(21) = FarPoint.AddListOption(StringTable.GetResourceString(890664), 4, 3361, 2332, 0, 0, 0) 'PFS
                Rpt(290) = FarPoint.AddHeader(StringTable.GetResourceString(890689))  'Define PFS
                ' SaveCursor records the point just after the Define PFS header. Both groups of
                ' combo boxes below start from this saved point.
                Call FarPoint.SaveCursor()
                ' This restores the 130-by-170 size of the panel opened above, after the temporary
                ' 90-by-60 size used for the PFS option.
                FarPoint.SetSize(130, 170)
                Rpt(150) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890738), StringTable.GetResourceString(846552))    'strat1
                Rpt(151) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890783), StringTable.GetResourceString(890808))   'strat2
                Rpt(152) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890837), StringTable.GetResourceString(890862))   'strat3
                Rpt(153) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890883), StringTable.GetResourceString(881967))   'dataset_rn
                Rpt(154) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890908), StringTable.GetResourceString(890931))    'biomarker_rn
                Rpt(155) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890954), StringTable.GetResourceString(14668)) 'eos_rn
                Rpt(156) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(890977), StringTable.GetResourceString(877581))   'experiment
                Rpt(157) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891004), StringTable.GetResourceString(841731))    'alpha column
                Rpt(158) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891025), StringTable.GetResourceString(841709))   'power column

                ' PushState(True) is called before returning to the saved cursor. The matching
                ' PopState(True) after slot 312 undoes it, so the calls between them must stay
                ' inside this pair.
                Call FarPoint.PushState(True)
                ' RestoreCursor returns to the point saved before slot 150. SetPosition(335, 110,
                ' 180) then moves the second group from there, so slots 159 and 306 to 312 do not
                ' continue after slot 158.
                Call FarPoint.RestoreCursor()
                Call FarPoint.SetPosition(335, 110, 180)
                Rpt(159) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891050), StringTable.GetResourceString(877093))    'Population
                Rpt(306) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891073), StringTable.GetResourceString(891098))    'inclusion
                Rpt(307) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891127), StringTable.GetResourceString(891152))   'rndmiz
                Rpt(308) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891181), StringTable.GetResourceString(891206))   'p_value
                Rpt(309) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891225), StringTable.GetResourceString(891250))   'hr_pts
                Rpt(310) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891269), StringTable.GetResourceString(891296))   'hr_bio
                Rpt(311) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891319), StringTable.GetResourceString(881258))    'source_db
                Rpt(312) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891344), StringTable.GetResourceString(891367))    'source_proj

                Call FarPoint.PopState(True)
                ' The header for slot 333 is added after PopState, outside the pushed state.
                Rpt(333) = FarPoint.AddHeader(StringTable.GetResourceString(891384))

                ' Roots and C levels for breaks
                Call FarPoint.SaveCursor()
                FarPoint.SetSize(130, 170)
                ' Slots 313 to 328 repeat the second-resource pattern of slots 150 to 159 and 306
                ' to 312, but with their own first resources. Slot 313 reuses 890808, which slot
                ' 151 used, not the one slot 150 used.
                Rpt(313) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891433), StringTable.GetResourceString(890808))
                Rpt(314) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891500), StringTable.GetResourceString(891559))
                Rpt(315) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891600), StringTable.GetResourceString(881967))   'dataset
                Rpt(316) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891645), StringTable.GetResourceString(890931))
                Rpt(317) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891686), StringTable.GetResourceString(14668))    'eos_rn
                Rpt(318) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891721), StringTable.GetResourceString(877581))    'experiment
                Rpt(319) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891748), StringTable.GetResourceString(841731))    'alpha
                Rpt(320) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891777), StringTable.GetResourceString(841709))    'power

                ' As with the first group, the cursor goes back to the point just saved and
                ' SetPosition(335, 110, 180) moves it again. Unlike the first group, no PushState
                ' or PopState surrounds this second half.
                Call FarPoint.RestoreCursor()
                Call FarPoint.SetPosition(335, 110, 180)

                Rpt(321) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891806), StringTable.GetResourceString(877093))    'Population
                Rpt(322) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891857), StringTable.GetResourceString(891098))    'inclusion
                Rpt(323) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891916), StringTable.GetResourceString(891152))    'rndmiz
                Rpt(324) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(891975), StringTable.GetResourceString(892024))    'p_value
                Rpt(325) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892055), StringTable.GetResourceString(892104))    'hr_pts
                Rpt(326) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892135), StringTable.GetResourceString(892212))    'hr_bio
                Rpt(327) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892245), StringTable.GetResourceString(881258))    'source_db
                ' This is the last control written. After it, FarPoint keeps the position and
                ' state left by these calls when BuildLayout returns.
                Rpt(328) = FarPoint.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(892290), StringTable.GetResourceString(891367))    'source_proj
        End Select
    End Sub
End Module
