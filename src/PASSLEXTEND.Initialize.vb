' Builds a dialog layout for the procedure selected by _Index. Four branches are handled: 203,
' 647/649 shared, 201 and 200. Each branch sets the title, sizes cTips to _nRows, and then calls
' the PanelBuilder.PanelContext in a fixed order, adding panels, labels, combo and list boxes,
' range controls, check boxes and button sets. Every string a builder call returns is stored in a
' fixed cTips slot, so slot numbers must stay in step with code that reads them. Layout state
' lives entirely in oPASS and moves forward call by call, so reordering calls shifts every later
' control. An index with no branch returns with all four by-reference arguments untouched.
Imports Pass2023.Enums

''' <summary>
''' Friend limits this module to its own assembly. It holds a single layout routine and keeps no
''' state between calls, because all working state is in locals and in the PanelContext passed in.
''' </summary>
Friend Module SheetLayoutBuilder

#Region " Quick Start "

    ''' <summary>
    ''' _Index is only read. _Title, _nRows and cTips are outputs the caller sees afterwards. oPASS
    ''' is passed ByRef but never reassigned here; only its members are called, so every layout
    ''' effect goes through that one context object. Within a branch, statements run strictly top to
    ''' bottom, and each builder call depends on the cursor, size and panel state left by the call
    ''' before it.
    ''' </summary>
    Public Sub BuildLayout(ByRef _Index As Integer, ByRef _Title As String, ByRef _nRows As Integer,
               ByRef cTips() As String, ByRef oPASS As PanelBuilder.PanelContext)

        ' _COL holds one separator-joined list built from the _COL1.._COL5 pieces. It is rebuilt
        ' several times within a branch. Pieces are not cleared between builds, so a piece left
        ' out of a join still holds its earlier value but is simply not used.
        Dim _COL, _COL1, _COL2, _COL3, _COL4, _COL5 As String
        ' Only the 203 branch uses _BTN. It sets the two caption fields and hands the writer to
        ' PanelBuilder.AddPlainButtons.
        Dim _BTN As PanelBuilder.PassSectionWriter
        ' _OPT1 through _OPT4 are set and read only in the 647/649 branch, where they are combined
        ' into three list entries for slot 190.
        Dim _OPT1 As String
        ' Only the 647/649 branch uses _LBTN, for its AddPlainButtons call.
        Dim _LBTN As PanelBuilder.PassSectionWriter
        ' _LEAD, _ENTRY, _PAIR and _BREAK are used only in the 647/649 branch to assemble the
        ' eleven-entry list for slot 192. _PAIR is always _LEAD followed by _ENTRY.
        Dim _LEAD, _ENTRY, _PAIR, _BREAK, _OPT4, _OPT2, _OPT3 As String
        ' _RBTN serves the 201 branch and _CBTN the 200 branch. Each is passed to
        ' PanelBuilder.AddSmallButtons.
        Dim _RBTN, _CBTN As PanelBuilder.PassSectionWriter

        ' Only 203, 647, 649, 201 and 200 are handled. With no Case Else, any other value runs
        ' nothing, so cTips keeps whatever array the caller passed and _Title and _nRows are
        ' unchanged.
        Select Case _Index
            ' Two-group layout. It shares most of its structure with the 647/649 branch, but has
            ' slot 171 and no slot 7, and fills the second column of combo boxes differently.
            Case 203

                ' Resource 907411 is also the title for 647, 201 and 200; only 649 differs.
                _Title = StringTable.GetResourceString(907411)

                ' With _nRows = 443, the ReDim below gives indices 0 to 443, which is 444
                ' elements. The highest slot this branch writes is cTips(443), the last list item,
                ' so 443 is the smallest bound that fits. Index 0 is never assigned.
                _nRows = 443

                ' ReDim without Preserve throws away the caller's array contents. Every slot this
                ' branch does not assign stays Nothing, the default for a String array, so callers
                ' must allow for gaps between the used indices.
                ReDim cTips(_nRows)

                ' This opens the first panel. The three-argument form used here differs from the
                ' four-argument calls in other branches, which pass an extra numeric argument
                ' before True.
                oPASS.AddPanel(155, 270, True)

                _COL1 = StringTable.GetResourceString(907545)
                _COL2 = StringTable.GetResourceString(907564)
                ' Resource 39637 is the separator placed between list entries throughout this
                ' routine. Joining _COL1 and _COL2 gives a two-entry list for the summary control.
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL2

                ' Slot 1 receives the summary built from the formatted two-entry list. The same
                ' call with a different second argument and list appears in the one-group
                ' branches, which pass 890 and a single resource string instead.
                cTips(1) = oPASS.BuildSummary(1, 1860, 2003,
                    oPASS.FormatList(_COL, ""), 150)

                ' Slots 303, 38, 292, 293 and 294 get help text from AddHelp. Each is interleaved
                ' just before the control group it belongs to, so moving one changes where that
                ' help text lands in the sequence.
                cTips(303) = oPASS.AddHelp(StringTable.GetResourceString(841401))

                ' Slot 171 exists only in the 203 and 201 branches. The 647/649 and 200 branches
                ' put a ListBox2 in slot 7 at this point instead.
                cTips(171) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(907581), StringTable.GetResourceString(907618), 120)
                ' The trailing 120 matches the argument on slots 171 and 163, so these rows are
                ' built with the same final value.
                cTips(10) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(907655), StringTable.GetResourceString(841463), 120)
                cTips(163) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                ' This uses BuildDropoutControl rather than BuildControl and takes two extra
                ' numeric arguments, 3347 and 2371, before the trailing 120. The same call appears
                ' unchanged in every branch.
                cTips(39) = oPASS.BuildDropoutControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                cTips(38) = oPASS.AddHelp(StringTable.GetResourceString(247586))
                cTips(292) = oPASS.AddHelp(StringTable.GetResourceString(841678))

                ' Power and Alpha range controls go into slots 9 and 8. In the 203 and 647/649
                ' branches the Alpha control's first numeric argument is 908; in the one-group
                ' branches it is 311.
                cTips(9) = oPASS.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                cTips(8) = oPASS.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 1029)
                cTips(293) = oPASS.AddHelp(StringTable.GetResourceString(301357))

                _COL1 = StringTable.GetResourceString(907676)
                _COL2 = StringTable.GetResourceString(907725)
                _COL3 = StringTable.GetResourceString(907760)
                _COL4 = StringTable.GetResourceString(907797)
                ' This rebuilds _COL as four entries (_COL1 to _COL4) joined by the separator,
                ' replacing the two-entry summary list. The list is then appended to resource
                ' 841932 as the tip text for slot 413.
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL2 & StringTable.GetResourceString(39637) & _COL3 & StringTable.GetResourceString(39637) & _COL4

                cTips(413) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & _COL, 325)
                ' The first group of range controls fills slots 6, 417, 117, 118, 429 and 430. The
                ' three NGroup controls and N_GE3 share 2701 and 1794 and differ only in the last
                ' argument.
                cTips(6) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slot 417 is built with exactly the same arguments as slot 420 in the second
                ' group below. Only the receiving slot differs.
                cTips(417) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                cTips(117) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                cTips(118) = oPASS.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                cTips(429) = oPASS.BuildRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                cTips(430) = oPASS.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _COL1 = StringTable.GetResourceString(907832)
                _COL3 = StringTable.GetResourceString(907871)
                _COL4 = StringTable.GetResourceString(907900)
                _COL5 = StringTable.GetResourceString(907929)
                ' _COL2 is left out here, so the second four-entry list is _COL1, _COL3, _COL4 and
                ' _COL5. _COL2 still holds resource 907725 from the earlier build but does not
                ' appear in this list.
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL3 & StringTable.GetResourceString(39637) & _COL4 & StringTable.GetResourceString(39637) & _COL5

                ' Slot 423 is the second list box. It uses the same tip prefix 841932 as slot 413
                ' and carries the new four-entry list.
                cTips(423) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & _COL, 325)
                ' The second group, slots 420, 421, 422 and 428, repeats the first group's NGroup,
                ' NGroup, Ratio_Alloc and Percent calls. Only the last numeric argument differs on
                ' the Ratio_Alloc and Percent controls (3285 vs 3283, 3287 vs 3289), and there is
                ' no N_GE3 counterpart.
                cTips(420) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                cTips(421) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                cTips(422) = oPASS.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                cTips(428) = oPASS.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                cTips(294) = oPASS.AddHelp(StringTable.GetResourceString(824698))
                ' Title labels 323 and 324 take 100 and 360 as their second argument. Label 324 is
                ' placed between EndUpdate and BeginUpdate, the bracket this routine puts around
                ' controls added alongside the previous one.
                cTips(323) = oPASS.AddTitleLabel(StringTable.GetResourceString(842266), 100)
                oPASS.EndUpdate()
                ' Throughout the routine, an EndUpdate is followed by one or two builder calls and
                ' then a BeginUpdate, so every bracket is closed before the next ordinary control.
                ' Removing either half of a pair would leave the context in the other state for
                ' every later call.
                cTips(324) = oPASS.AddTitleLabel(StringTable.GetResourceString(842299), 360)
                oPASS.BeginUpdate()

                ' SetSize(68, 245) is set here and applies to the two pairs of combo boxes that
                ' follow. A later SetSize replaces it.
                oPASS.SetSize(68, 245)

                ' Slots 2 and 4 form one pair and slots 179 and 180 another. The second control of
                ' each pair is built inside an EndUpdate/BeginUpdate bracket and takes the extra
                ' arguments 265, 0, 328.
                cTips(2) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(907958), StringTable.GetResourceString(908001))
                oPASS.EndUpdate()

                cTips(4) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(908076), StringTable.GetResourceString(908119), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(179) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(908180), StringTable.GetResourceString(908223))
                oPASS.EndUpdate()

                cTips(180) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(908298), StringTable.GetResourceString(908341), 265, 0, 328)
                oPASS.BeginUpdate()

                ' SaveCursor records the position after section title 305. RestoreCursor further
                ' down returns to it, so the right-hand block starts level with the left-hand one.
                cTips(305) = oPASS.AddSectionTitle(StringTable.GetResourceString(842793))
                oPASS.SaveCursor()
                ' SetSize(105, 200) takes over from 68, 245 for the left block of title labels and
                ' range controls.
                oPASS.SetSize(105, 200)

                ' Title labels 306 and 321 are bracketed like the earlier title pair. The 138 on
                ' label 321 matches the pattern of a second label set beside the first.
                cTips(306) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840))
                oPASS.EndUpdate()
                cTips(321) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                oPASS.BeginUpdate()

                ' Slots 161 and 3 are the only controls in the left block, before the cursor is
                ' restored.
                cTips(161) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                cTips(3) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)

                ' The cursor goes back to the point saved after slot 305, and SetPosition(3, 356,
                ' 60) sets where the right-hand block begins. Label 311 reuses label 306's
                ' resource 842840, with 353 as its argument.
                oPASS.RestoreCursor()
                oPASS.SetPosition(3, 356, 60)

                cTips(311) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                oPASS.EndUpdate()
                cTips(322) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                oPASS.BeginUpdate()

                ' Three list boxes (168, 169, 170) each get a range control (162, 164, 165) placed
                ' inside an EndUpdate/BeginUpdate bracket. Each range control passes "", 200, 3,
                ' 425, and that 425 matches the argument given to title label 322 above.
                cTips(168) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                oPASS.EndUpdate()
                ' The range controls in this block alternate 307 and 308 as their fourth argument:
                ' 162 and 165 use 307, while 164, 161 and 3 use 308.
                cTips(162) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(169) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                oPASS.EndUpdate()
                cTips(164) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(170) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                oPASS.EndUpdate()
                cTips(165) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()

                ' AddRow receives the slot numbers just filled, in the order left block 161 and 3,
                ' then the list box/range pairs 168/162, 169/164 and 170/165. If slots in the
                ' block above are renumbered, this array must change with them.
                oPASS.AddRow({161, 3, 168, 162, 169, 164, 170, 165})

                ' A new panel holds help 304 and combo 153, then help 314 and combo 151. In the
                ' 647/649 branch, the 314/151 half appears only for 647.
                oPASS.AddPanel(200, 120)
                cTips(304) = oPASS.AddHelp(StringTable.GetResourceString(845523))

                cTips(153) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))

                cTips(314) = oPASS.AddHelp(StringTable.GetResourceString(908402))

                cTips(151) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(908431), StringTable.GetResourceString(908454))

                ' This panel's third argument is -2. The 647/649 branch passes -1 here, and the
                ' one-group branches call AddPanel(90, 60) with no third argument.
                oPASS.AddPanel(130, 60, -2)

                cTips(296) = oPASS.AddHelp(StringTable.GetResourceString(845779))

                ' Slot 11 passes a resource string as its fourth argument. Slot 178 instead passes
                ' oPASS.BaseTop + 20, which is read after slot 11's call has run, so any change
                ' that call makes to BaseTop carries into this offset.
                cTips(11) = oPASS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                ' Here slot 178 takes 1032 as its third argument. The 647/649, 201 and 200
                ' branches use 4561 for the same slot.
                cTips(178) = oPASS.AddCheckBox(StringTable.GetResourceString(903062), 1, 1032, oPASS.BaseTop + 20)
                cTips(173) = oPASS.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032)

                ' AddNumberedCheckBox gets 112, the same number as the slot that receives the
                ' quick-start table below. The one-group branches store this check box in slot 325
                ' instead of 28.
                cTips(28) = oPASS.AddNumberedCheckBox(112)

                ' The quick-start table in slot 112 is built inside its own EndUpdate/BeginUpdate
                ' bracket.
                oPASS.EndUpdate()
                cTips(112) = oPASS.AddQuickStartTable()
                oPASS.BeginUpdate()

                ' ParseFieldValues receives the whole cTips array and the context after the
                ' quick-start table exists. At this moment only slots assigned above hold values,
                ' and everything below is still Nothing. TwoGroupN is passed in this branch and in
                ' 647/649; the one-group branches pass OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, cTips, oPASS)

                ' The first, third and second check box helpers are called in that order, with the
                ' output-window option between them. The option's slot changes per branch: 442
                ' here and in 647/649, 326 in 201, 319 in 200.
                cTips(181) = oPASS.AddFirstCheckBox()
                cTips(90) = oPASS.AddThirdCheckBox()

                cTips(442) = oPASS.AddOutputWindowOption()

                cTips(47) = oPASS.AddSecondCheckBox()
                cTips(308) = oPASS.AddHelp(StringTable.GetResourceString(903210))

                ' Five check boxes share 1 and 2014 as their second and third arguments. Captions
                ' 903273 to 908674 are specific to this branch, and the 647 branch uses its own
                ' set (909750 onward) for the same slots.
                cTips(46) = oPASS.AddCheckBox(StringTable.GetResourceString(903273), 1, 2014)
                cTips(175) = oPASS.AddCheckBox(StringTable.GetResourceString(908511), 1, 2014)
                cTips(177) = oPASS.AddCheckBox(StringTable.GetResourceString(908554), 1, 2014)
                cTips(172) = oPASS.AddCheckBox(StringTable.GetResourceString(908615), 1, 2014)
                cTips(176) = oPASS.AddCheckBox(StringTable.GetResourceString(908674), 1, 2014)

                ' After the chart help, four list items go into slots 20, 408, 22 and 443. All
                ' share 3361 and 2331 and trailing zeros. Slot 408 passes 3 where the others pass
                ' 5.
                cTips(300) = oPASS.AddChartHelp()

                cTips(20) = oPASS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                cTips(408) = oPASS.AddListItem(StringTable.GetResourceString(841731), 3, 3361, 2331, 0, 0, 0)
                cTips(22) = oPASS.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                ' Slot 443 is the highest index written in this branch, which is why _nRows is
                ' 443.
                cTips(443) = oPASS.AddListItem(StringTable.GetResourceString(846049), 5, 3361, 2331, 0, 0, 0)

                ' Slot 13 is the only TextBox2 in the routine. It takes 510, 0, 80 as its extra
                ' arguments, and every branch builds it with those values.
                cTips(301) = oPASS.AddHelp(StringTable.GetResourceString(846160))
                cTips(13) = oPASS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' CaptionId29 and CaptionId30 are set to 56 and 57 before the writer is passed on.
                ' Every branch uses the same pair on its own writer variable.
                _BTN.CaptionId29 = 56
                _BTN.CaptionId30 = 57
                ' AddPlainButtons takes a number (1859 here, 3342 in 647/649), the writer, cTips,
                ' the context, a value (150 here, 185 in 647/649) and PassSectionKind.Code1. Since
                ' it receives cTips, it can fill slots that never appear in this file.
                PanelBuilder.AddPlainButtons(1859, _BTN, cTips, oPASS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The plot panel holds help 16, check box 174, the plot button 54, and check box
                ' 55 inside a bracket with 166 as its extra argument. The 647/649 branch builds
                ' this panel only for 647.
                oPASS.AddPanel(170, 150)
                cTips(16) = oPASS.AddHelp(StringTable.GetResourceString(903657))
                cTips(174) = oPASS.AddCheckBox(StringTable.GetResourceString(903692), 0, 1032)
                cTips(54) = oPASS.BuildPlotButton()
                oPASS.EndUpdate()
                cTips(55) = oPASS.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                oPASS.BeginUpdate()

                ' The chart options panel: slot 18 first, then six list options. They share 3361
                ' and 2332, where the earlier list items used 2331.
                oPASS.AddPanel(130, 60)
                cTips(18) = oPASS.AddChartOptions()
                cTips(21) = oPASS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                cTips(410) = oPASS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                cTips(411) = oPASS.AddListOption(StringTable.GetResourceString(846339), 5, 3361, 2332, 0, 0, 0)
                cTips(412) = oPASS.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                cTips(439) = oPASS.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                cTips(440) = oPASS.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                ' The cursor is saved after help 19 so the second column of combo boxes can start
                ' at the same height. SetSize(80, 140) applies to both columns.
                cTips(19) = oPASS.AddHelp(StringTable.GetResourceString(846438))
                oPASS.SaveCursor()
                oPASS.SetSize(80, 140)
                ' The left column holds combo boxes 150, 436, 357 and 358. The second resource for
                ' 357 and 358 is 842014 and 842021, the same ones used as captions for the NGroup
                ' range controls.
                cTips(150) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                cTips(436) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                cTips(357) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                cTips(358) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                ' After RestoreCursor, SetPosition(315, 70, 140) places the right column: 437,
                ' 438, 154 and 157. The second resources on 437, 154 and 157 repeat captions used
                ' earlier for Ratio_Alloc, Alpha and Power.
                oPASS.RestoreCursor()
                oPASS.SetPosition(315, 70, 140)
                cTips(437) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                cTips(438) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                cTips(154) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                cTips(157) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            ' One branch serves two indices. Every difference is an explicit _Index = 647 test, so
            ' 649 gets a smaller layout and leaves slots 10, 314, 151, 173, 308, 46, 175, 177,
            ' 172, 176, 16, 174, 54 and 55 as Nothing.
            Case 647, 649

                ' Only the title resource differs by index at this point. Both indices then use
                ' _nRows = 443.
                If _Index = 647 Then
                    _Title = StringTable.GetResourceString(907411)
                Else
                    _Title = StringTable.GetResourceString(889648)
                End If

                ' As in the 203 branch, 443 is the highest slot written (cTips(443) in the list
                ' items), so the array runs 0 to 443.
                _nRows = 443

                ReDim cTips(_nRows)

                ' The first panel takes 190 and -4 here, against 155 and no extra argument in the
                ' 203 branch.
                oPASS.AddPanel(190, 270, -4, True)

                _COL1 = StringTable.GetResourceString(907545)
                _COL2 = StringTable.GetResourceString(907564)
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL2

                ' The summary gets the same two-entry list as in branch 203, but with a trailing
                ' 110 instead of 150.
                cTips(1) = oPASS.BuildSummary(1, 1860, 2003,
                    oPASS.FormatList(_COL, ""), 110)

                cTips(303) = oPASS.AddHelp(StringTable.GetResourceString(841401))

                ' Slot 7 replaces the 203 branch's slot 171. Slot 10 is added only for 647, with
                ' 300 as its last argument in place of 120.
                cTips(7) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(908731), StringTable.GetResourceString(878214), 210)
                If _Index = 647 Then
                    cTips(10) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(908754), StringTable.GetResourceString(841463), 300)
                End If
                cTips(163) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                cTips(39) = oPASS.BuildDropoutControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                cTips(38) = oPASS.AddHelp(StringTable.GetResourceString(247586))
                cTips(292) = oPASS.AddHelp(StringTable.GetResourceString(841678))

                cTips(9) = oPASS.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                cTips(8) = oPASS.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 1029)
                cTips(293) = oPASS.AddHelp(StringTable.GetResourceString(301357))

                _COL1 = StringTable.GetResourceString(907676)
                _COL2 = StringTable.GetResourceString(907725)
                _COL3 = StringTable.GetResourceString(907760)
                _COL4 = StringTable.GetResourceString(907797)
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL2 & StringTable.GetResourceString(39637) & _COL3 & StringTable.GetResourceString(39637) & _COL4

                cTips(413) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & _COL, 325)
                cTips(6) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                cTips(417) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                cTips(117) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                cTips(118) = oPASS.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                cTips(429) = oPASS.BuildRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                cTips(430) = oPASS.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _COL1 = StringTable.GetResourceString(907832)
                _COL3 = StringTable.GetResourceString(907871)
                _COL4 = StringTable.GetResourceString(907900)
                _COL5 = StringTable.GetResourceString(907929)
                _COL = _COL1 & StringTable.GetResourceString(39637) & _COL3 & StringTable.GetResourceString(39637) & _COL4 & StringTable.GetResourceString(39637) & _COL5

                cTips(423) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & _COL, 325)
                cTips(420) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                cTips(421) = oPASS.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                cTips(422) = oPASS.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                cTips(428) = oPASS.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                cTips(294) = oPASS.AddHelp(StringTable.GetResourceString(824698))

                ' The four option pieces combine into a three-entry list: _OPT1+_OPT4,
                ' _OPT1+_OPT3, and _OPT2+_OPT3+_OPT4, joined by the separator.
                _OPT1 = StringTable.GetResourceString(908777)
                _OPT2 = StringTable.GetResourceString(908925)
                _OPT3 = StringTable.GetResourceString(908996)
                _OPT4 = StringTable.GetResourceString(909021)

                ' BuildListControl takes a caption, an integer 1, two numbers 3339 and 2324, the
                ' formatted list, and 160. Its entries come from the three combinations above, so
                ' reordering the pieces changes the entry text.
                cTips(190) = oPASS.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 1, 3339, 2324,
                    oPASS.FormatList(_OPT1 & _OPT4 & StringTable.GetResourceString(39637) & _OPT1 & _OPT3 & StringTable.GetResourceString(39637) & _OPT2 & _OPT3 & _OPT4, ""), 160)

                ' Section title 191 opens the block of slots 192 to 227, which exists only in this
                ' branch.
                cTips(191) = oPASS.AddSectionTitle(StringTable.GetResourceString(901484))

                _LEAD = StringTable.GetResourceString(901529)
                _ENTRY = StringTable.GetResourceString(901546)
                ' _PAIR is _LEAD immediately followed by _ENTRY, with no separator between them.
                _PAIR = _LEAD & _ENTRY
                _BREAK = StringTable.GetResourceString(909046)
                ' The list has eleven entries joined by ten separators: _ENTRY; _PAIR+_BREAK; five
                ' plain _PAIR; _PAIR+_BREAK; _LEAD alone; and two more _PAIR. Adding or removing a
                ' segment changes the entry count that slot 192's list sees.
                _COL = _ENTRY & StringTable.GetResourceString(39637) & _PAIR & _BREAK &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR & _BREAK &
                    StringTable.GetResourceString(39637) & _LEAD &
                    StringTable.GetResourceString(39637) & _PAIR &
                    StringTable.GetResourceString(39637) & _PAIR

                ' Slot 192 takes 7 as its integer argument, where slot 190 passes 1, together with
                ' the eleven-entry list. Range controls 193 to 196 follow, with different range
                ' types and a shared 307.
                cTips(192) = oPASS.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(901594), 7, 3333, 2312, oPASS.FormatList(_COL, ""), 110)
                cTips(193) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(901645), StringTable.GetResourceString(2675), 307, 2313)
                cTips(194) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(901670), StringTable.GetResourceString(21503), 307, 2314)
                ' GEm1_LTE1 and GE0_LTPt5 are range types that appear nowhere else in this
                ' routine. Each control keeps its own last argument (2315, 2316).
                cTips(195) = oPASS.BuildRangeControl(_RangeType.GEm1_LTE1, StringTable.GetResourceString(901695), StringTable.GetResourceString(2675), 307, 2315)
                cTips(196) = oPASS.BuildRangeControl(_RangeType.GE0_LTPt5, StringTable.GetResourceString(901722), StringTable.GetResourceString(2675), 307, 2316)
                ' Two section titles go in back to back, 223 then 224, before the paired range
                ' controls start.
                cTips(223) = oPASS.AddSectionTitle(StringTable.GetResourceString(909071))
                cTips(224) = oPASS.AddSectionTitle(StringTable.GetResourceString(869298))
                ' Range controls 201 and 202 are added normally. Each is followed by a bracketed
                ' companion: 207 with label 226, and 208 with label 227. Both labels pass 515.
                cTips(201) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(909122), StringTable.GetResourceString(2675), 307, 2325)
                oPASS.EndUpdate()
                ' This bracket holds two calls, a range control and a label. It is the only place
                ' where more than one builder call sits between an EndUpdate and the following
                ' BeginUpdate.
                cTips(207) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(909173), StringTable.GetResourceString(2675), 307, 2328)
                cTips(226) = oPASS.AddLabel(StringTable.GetResourceString(909216), 515)
                oPASS.BeginUpdate()
                cTips(202) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(909255), StringTable.GetResourceString(21503), 307, 2327)
                oPASS.EndUpdate()
                cTips(208) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(909310), StringTable.GetResourceString(21503), 307, 2329)
                cTips(227) = oPASS.AddLabel(StringTable.GetResourceString(909357), 515)
                oPASS.BeginUpdate()
                ' Section titles 220 and 221 surround range control 203. After them come the
                ' StdDev tool button in slot 204 and list control 209, whose list is a single
                ' resource string rather than a separator-joined one.
                cTips(220) = oPASS.AddSectionTitle(StringTable.GetResourceString(870215))
                cTips(203) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(909396), StringTable.GetResourceString(2675), 308, 2326)
                cTips(221) = oPASS.AddSectionTitle(StringTable.GetResourceString(909433))
                cTips(204) = oPASS.BuildToolButton(_ToolButton.StdDev)
                cTips(209) = oPASS.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(909472), 0, 1129, 2330, StringTable.GetResourceString(909525), 110)
                ' Three StdDevRange controls (210, 205, 206) share 1773 and differ in their second
                ' resource and last argument. Section title 222 closes the block.
                cTips(210) = oPASS.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 3274)
                cTips(205) = oPASS.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(909554), StringTable.GetResourceString(21503), 1773, 3278)
                cTips(206) = oPASS.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(909609), StringTable.GetResourceString(9731), 1773, 3279)
                cTips(222) = oPASS.AddSectionTitle(StringTable.GetResourceString(902580))

                ' From here down to AddRow, this branch matches the 203 block except for the label
                ' arguments 110/370 (instead of 100/360) and the combo captions.
                cTips(323) = oPASS.AddTitleLabel(StringTable.GetResourceString(842266), 110)
                oPASS.EndUpdate()
                cTips(324) = oPASS.AddTitleLabel(StringTable.GetResourceString(842299), 370)
                oPASS.BeginUpdate()

                oPASS.SetSize(68, 245)

                ' Slots 2 and 179 both use caption resource 842332. Only their second resources
                ' differ, so the pair's first controls share a caption.
                cTips(2) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842332), StringTable.GetResourceString(908001))
                oPASS.EndUpdate()

                cTips(4) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(909664), StringTable.GetResourceString(908119), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(179) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842332), StringTable.GetResourceString(908223))
                oPASS.EndUpdate()

                cTips(180) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(909707), StringTable.GetResourceString(908341), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(305) = oPASS.AddSectionTitle(StringTable.GetResourceString(842793))
                oPASS.SaveCursor()
                oPASS.SetSize(105, 200)

                cTips(306) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840))
                oPASS.EndUpdate()
                cTips(321) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                oPASS.BeginUpdate()

                cTips(161) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                cTips(3) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)

                oPASS.RestoreCursor()
                oPASS.SetPosition(3, 356, 60)

                cTips(311) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                oPASS.EndUpdate()
                cTips(322) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                oPASS.BeginUpdate()

                cTips(168) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                oPASS.EndUpdate()
                cTips(162) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(169) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                oPASS.EndUpdate()
                cTips(164) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(170) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                oPASS.EndUpdate()
                cTips(165) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()

                ' Same row registration as in branch 203. The slot list must match the eight
                ' controls placed in the two-column block above.
                oPASS.AddRow({161, 3, 168, 162, 169, 164, 170, 165})

                ' For 647 the panel is 195 and contains both help/combo pairs. For 649 it is 175
                ' and contains only help 304 and combo 153, so 314 and 151 stay Nothing.
                If _Index = 647 Then
                    oPASS.AddPanel(195, 120)
                    cTips(304) = oPASS.AddHelp(StringTable.GetResourceString(845523))
                    cTips(153) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
                    cTips(314) = oPASS.AddHelp(StringTable.GetResourceString(908402))
                    cTips(151) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(908431), StringTable.GetResourceString(908454))
                Else
                    oPASS.AddPanel(175, 120)
                    cTips(304) = oPASS.AddHelp(StringTable.GetResourceString(845523))
                    cTips(153) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
                End If

                ' The third argument -1 here is -2 in the 203 branch.
                oPASS.AddPanel(130, 60, -1)

                cTips(296) = oPASS.AddHelp(StringTable.GetResourceString(845779))

                cTips(11) = oPASS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                ' This branch passes 4561 as the third argument for slot 178, with the same
                ' BaseTop + 20 offset read after slot 11 is added.
                cTips(178) = oPASS.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, oPASS.BaseTop + 20)
                ' Slot 173 exists only for 647. For 649 the numbered check box directly follows
                ' check box 178.
                If _Index = 647 Then
                    cTips(173) = oPASS.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032)
                End If

                cTips(28) = oPASS.AddNumberedCheckBox(112)

                oPASS.EndUpdate()
                cTips(112) = oPASS.AddQuickStartTable()
                oPASS.BeginUpdate()

                ' ParseFieldValues runs with TwoGroupN for both 647 and 649. For 649 it sees fewer
                ' filled slots, because the conditional controls above were skipped.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, cTips, oPASS)

                cTips(181) = oPASS.AddFirstCheckBox()
                cTips(90) = oPASS.AddThirdCheckBox()
                cTips(442) = oPASS.AddOutputWindowOption()

                cTips(47) = oPASS.AddSecondCheckBox()

                ' Help 308 and the five check boxes sharing 1, 2014 exist only for 647. Their
                ' captions (909750 and up) differ from the 203 branch's set for the same slots.
                If _Index = 647 Then
                    cTips(308) = oPASS.AddHelp(StringTable.GetResourceString(903210))

                    cTips(46) = oPASS.AddCheckBox(StringTable.GetResourceString(909750), 1, 2014)
                    cTips(175) = oPASS.AddCheckBox(StringTable.GetResourceString(909825), 1, 2014)
                    cTips(177) = oPASS.AddCheckBox(StringTable.GetResourceString(909920), 1, 2014)
                    cTips(172) = oPASS.AddCheckBox(StringTable.GetResourceString(910011), 1, 2014)
                    cTips(176) = oPASS.AddCheckBox(StringTable.GetResourceString(910122), 1, 2014)
                End If

                cTips(300) = oPASS.AddChartHelp()

                ' SaveCursor and SetSize(135, 60) start a two-column list area. Slots 20, 408 and
                ' 22 form the left column; slots 260 and 443 go at SetPosition(300, 160, 60).
                oPASS.SaveCursor()
                oPASS.SetSize(135, 60)
                cTips(20) = oPASS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                cTips(408) = oPASS.AddListItem(StringTable.GetResourceString(841731), 3, 3361, 2331, 0, 0, 0)
                cTips(22) = oPASS.AddListItem(StringTable.GetResourceString(910233), 5, 3361, 2331, 0, 0, 0)
                oPASS.RestoreCursor()
                oPASS.SetPosition(300, 160, 60)
                ' Slot 260 exists only in this branch. With slot 443 it makes up the right column
                ' of list items.
                cTips(260) = oPASS.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                cTips(443) = oPASS.AddListItem(StringTable.GetResourceString(910313), 5, 3361, 2331, 0, 0, 0)

                cTips(301) = oPASS.AddHelp(StringTable.GetResourceString(846160))
                cTips(13) = oPASS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                _LBTN.CaptionId29 = 56
                _LBTN.CaptionId30 = 57
                ' The plain button set passes 3342 and 185, where the 203 branch passes 1859 and
                ' 150. Caption fields are set on _LBTN first, as in the other branches.
                PanelBuilder.AddPlainButtons(3342, _LBTN, cTips, oPASS, 185, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The plot panel is built only for 647. For 649, slots 16, 174, 54 and 55 remain
                ' Nothing, and the chart options panel comes straight after the buttons.
                If _Index = 647 Then
                    oPASS.AddPanel(170, 150)
                    cTips(16) = oPASS.AddHelp(StringTable.GetResourceString(903657))
                    ' Check box 174's third argument is 1033 here, where the 203 and one-group
                    ' branches use 1032.
                    cTips(174) = oPASS.AddCheckBox(StringTable.GetResourceString(903692), 0, 1033)
                    cTips(54) = oPASS.BuildPlotButton()
                    oPASS.EndUpdate()
                    cTips(55) = oPASS.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                    oPASS.BeginUpdate()
                End If

                ' Chart options use the same save/size/restore column split as the list items:
                ' four options on the left, then three at SetPosition(300, 160, 60).
                oPASS.AddPanel(130, 60)
                cTips(18) = oPASS.AddChartOptions()
                oPASS.SaveCursor()
                oPASS.SetSize(135, 60)
                cTips(21) = oPASS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                cTips(410) = oPASS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                cTips(411) = oPASS.AddListOption(StringTable.GetResourceString(910233), 5, 3361, 2332, 0, 0, 0)
                cTips(412) = oPASS.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                ' PushState(True) is called before RestoreCursor, and PopState(True) after the
                ' right column's last option. Every push is matched by one pop, so the right
                ' column is built between them.
                oPASS.PushState(True)
                oPASS.RestoreCursor()
                oPASS.SetPosition(300, 160, 60)
                ' Slot 261 exists only in this branch. Its caption 910313 is the same resource as
                ' list item 443 above.
                cTips(261) = oPASS.AddListOption(StringTable.GetResourceString(910313), 5, 3361, 2332, 0, 0, 0)
                cTips(439) = oPASS.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                cTips(440) = oPASS.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                oPASS.PopState(True)

                cTips(19) = oPASS.AddHelp(StringTable.GetResourceString(846438))
                ' The cursor is saved after help 19. Eight combo boxes (150 through 157) fill the
                ' left column at SetSize(80, 140). This branch moves 437, 438, 154 and 157 into
                ' the left column, while the 203 branch places them on the right.
                oPASS.SaveCursor()
                oPASS.SetSize(80, 140)
                cTips(150) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                cTips(436) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                cTips(357) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                cTips(358) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                cTips(437) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                cTips(438) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                cTips(154) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                cTips(157) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                oPASS.RestoreCursor()
                ' SetPosition(300, 50, 140) starts the right column of combo boxes in slots 250 to
                ' 257. Slot 257 is inserted between 254 and 255, so slot order and placement order
                ' differ here.
                oPASS.SetPosition(300, 50, 140)
                cTips(250) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910362), StringTable.GetResourceString(910387))
                cTips(251) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910394), StringTable.GetResourceString(910419))
                cTips(252) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910426), StringTable.GetResourceString(910455))
                cTips(253) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910466), StringTable.GetResourceString(910495))
                cTips(254) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))
                cTips(257) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910536), StringTable.GetResourceString(903577))
                cTips(255) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                cTips(256) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))

            ' One-group layout. It uses a single-entry summary, one CountAtLeast1Range sample
            ' control, an extra correlation section, and small rather than plain buttons.
            Case 201

                _Title = StringTable.GetResourceString(907411)

                ' 326 is exactly the highest slot written here, cTips(326) for the output-window
                ' option, so the array runs 0 to 326. Slots above 326 that the two-group branches
                ' use never exist in this branch.
                _nRows = 326

                ReDim cTips(_nRows)

                ' The first panel passes 120 and -1. Case 200 uses 150 with no extra argument.
                oPASS.AddPanel(120, 270, -1, True)

                ' The summary list is a single resource string with no separator, and 890 replaces
                ' the 1860 used by the two-group branches.
                cTips(1) = oPASS.BuildSummary(1, 890, 2003,
                    oPASS.FormatList(StringTable.GetResourceString(900945), ""), 150)

                cTips(303) = oPASS.AddHelp(StringTable.GetResourceString(841401))

                cTips(171) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(907581), StringTable.GetResourceString(907618), 120)
                cTips(10) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(910617), StringTable.GetResourceString(841463), 120)
                cTips(163) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                cTips(39) = oPASS.BuildDropoutControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                cTips(38) = oPASS.AddHelp(StringTable.GetResourceString(247586))
                cTips(292) = oPASS.AddHelp(StringTable.GetResourceString(841678))

                cTips(9) = oPASS.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Alpha control takes 311 as its first numeric argument here, not 908.
                cTips(8) = oPASS.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                cTips(293) = oPASS.AddHelp(StringTable.GetResourceString(301357))
                ' Slot 6 uses CountAtLeast1Range with 309 and 2015, replacing the two-group
                ' branches' two blocks of NGroup/Ratio/Percent controls.
                cTips(6) = oPASS.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015)

                cTips(294) = oPASS.AddHelp(StringTable.GetResourceString(824698))
                cTips(323) = oPASS.AddTitleLabel(StringTable.GetResourceString(842266), 100)
                oPASS.EndUpdate()
                cTips(324) = oPASS.AddTitleLabel(StringTable.GetResourceString(842299), 360)
                oPASS.BeginUpdate()

                ' The combo box pairs for slots 2/4 and 179/180 follow the same bracket pattern as
                ' the two-group branches, but with this branch's own caption resources.
                oPASS.SetSize(68, 245)

                cTips(2) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910638), StringTable.GetResourceString(910681))
                oPASS.EndUpdate()

                cTips(4) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910752), StringTable.GetResourceString(910795), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(179) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910854), StringTable.GetResourceString(910897))
                oPASS.EndUpdate()

                cTips(180) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910968), StringTable.GetResourceString(911011), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(305) = oPASS.AddSectionTitle(StringTable.GetResourceString(842793))
                oPASS.SaveCursor()
                oPASS.SetSize(105, 200)

                cTips(306) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840))
                oPASS.EndUpdate()
                cTips(321) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                oPASS.BeginUpdate()

                cTips(161) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                cTips(3) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)

                ' SaveLayout comes before RestoreCursor and is undone by RestoreLayout after
                ' AddRow. Whatever layout state was saved here is back in place before section
                ' title 320. The two-group branches make no such calls and go straight on to a new
                ' panel.
                oPASS.SaveLayout()
                oPASS.RestoreCursor()
                oPASS.SetPosition(3, 356, 60)

                cTips(311) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                oPASS.EndUpdate()
                cTips(322) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                oPASS.BeginUpdate()

                cTips(168) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                oPASS.EndUpdate()
                cTips(162) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(169) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                oPASS.EndUpdate()
                cTips(164) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(170) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                oPASS.EndUpdate()
                cTips(165) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()

                oPASS.AddRow({161, 3, 168, 162, 169, 164, 170, 165})
                ' RestoreLayout must come after AddRow, so the row registration uses the
                ' two-column block's layout before the earlier state returns.
                oPASS.RestoreLayout()

                ' Section 320 and the Corr_LT_P5 range control in slot 5 exist only in the
                ' one-group branches. SetSize(200, 270) applies to that control.
                cTips(320) = oPASS.AddSectionTitle(StringTable.GetResourceString(180616))
                oPASS.SetSize(200, 270)
                cTips(5) = oPASS.BuildRangeControl(_RangeType.Corr_LT_P5, StringTable.GetResourceString(911070), StringTable.GetResourceString(89536), 898, 2016)

                ' In this panel slot 172 is a ComboBox2. In the two-group branches the same slot
                ' holds a check box. Help 315 reuses resource 180616, the same one as section
                ' title 320.
                oPASS.AddPanel(175, 120)
                cTips(304) = oPASS.AddHelp(StringTable.GetResourceString(911135))
                cTips(172) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901186), StringTable.GetResourceString(901211))
                cTips(314) = oPASS.AddHelp(StringTable.GetResourceString(845523))
                cTips(153) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911176), StringTable.GetResourceString(845589))
                cTips(315) = oPASS.AddHelp(StringTable.GetResourceString(180616))
                cTips(151) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911215), StringTable.GetResourceString(911248))
                cTips(152) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911283), StringTable.GetResourceString(911312))

                ' AddPanel(90, 60) has no third argument here, unlike the -1 and -2 used in the
                ' two-group branches.
                oPASS.AddPanel(90, 60)

                cTips(296) = oPASS.AddHelp(StringTable.GetResourceString(845779))

                cTips(11) = oPASS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                cTips(178) = oPASS.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, oPASS.BaseTop + 20)
                ' Slot 173 has caption 911357 here. Case 200 uses 903111, the same as the
                ' two-group branches.
                cTips(173) = oPASS.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)

                ' The numbered check box goes in slot 325. Slot 28, which holds it in the
                ' two-group branches, is left Nothing here.
                cTips(325) = oPASS.AddNumberedCheckBox(112)

                oPASS.EndUpdate()
                cTips(112) = oPASS.AddQuickStartTable()
                oPASS.BeginUpdate()

                ' OneGroupN is passed instead of TwoGroupN. It is called at the same point, after
                ' the quick-start table in slot 112.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, cTips, oPASS)

                cTips(181) = oPASS.AddFirstCheckBox()
                cTips(90) = oPASS.AddThirdCheckBox()
                ' Slot 326 holds the output-window option. It is the top index of this branch's
                ' array.
                cTips(326) = oPASS.AddOutputWindowOption()

                cTips(47) = oPASS.AddSecondCheckBox()
                cTips(308) = oPASS.AddHelp(StringTable.GetResourceString(903210))

                ' Only three check boxes share 2014 here. Slot 176 passes 0 as its second
                ' argument, where slots 46 and 175 pass 1.
                cTips(46) = oPASS.AddCheckBox(StringTable.GetResourceString(903273), 1, 2014)
                cTips(175) = oPASS.AddCheckBox(StringTable.GetResourceString(911406), 1, 2014)
                cTips(176) = oPASS.AddCheckBox(StringTable.GetResourceString(903318), 0, 2014)

                cTips(300) = oPASS.AddChartHelp()
                ' Only two list items (20 and 22), both under caption resources unique to the
                ' one-group branches.
                cTips(20) = oPASS.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                cTips(22) = oPASS.AddListItem(StringTable.GetResourceString(911465), 5, 3361, 2331, 0, 0, 0)

                cTips(301) = oPASS.AddHelp(StringTable.GetResourceString(846160))
                cTips(13) = oPASS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                _RBTN.CaptionId29 = 56
                _RBTN.CaptionId30 = 57
                ' AddSmallButtons takes no section-kind argument, unlike AddPlainButtons. The 895
                ' and 150 here are the same in case 200.
                PanelBuilder.AddSmallButtons(895, _RBTN, cTips, oPASS, 150)

                oPASS.AddPanel(170, 150)
                cTips(16) = oPASS.AddHelp(StringTable.GetResourceString(903657))
                cTips(174) = oPASS.AddCheckBox(StringTable.GetResourceString(903692), 0, 1032)
                cTips(54) = oPASS.BuildPlotButton()
                oPASS.EndUpdate()
                cTips(55) = oPASS.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                oPASS.BeginUpdate()

                ' The chart options panel uses 170, 150 here, not 130, 60, and SetSize(90, 60)
                ' applies to its single list option in slot 21.
                oPASS.AddPanel(170, 150)
                cTips(18) = oPASS.AddChartOptions()
                oPASS.SetSize(90, 60)
                cTips(21) = oPASS.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                cTips(19) = oPASS.AddHelp(StringTable.GetResourceString(846438))
                ' SaveCursor is called before the combo column with no matching RestoreCursor,
                ' because this branch ends after the single column of five combo boxes.
                ' SetSize(130, 140) here is 115, 140 in case 200.
                oPASS.SaveCursor()
                oPASS.SetSize(130, 140)
                cTips(150) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                ' Slot 156 uses resource 202540 as its second argument, the same resource that
                ' captions the sample control in slot 6.
                cTips(156) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                cTips(154) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                cTips(157) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                cTips(158) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911490), StringTable.GetResourceString(911511))

            ' Same structure as case 201, with these differences: slot 7 is added before slot 10,
            ' slot 171 is not built, the array top is 325, and the output-window option moves to
            ' slot 319.
            Case 200

                _Title = StringTable.GetResourceString(907411)

                ' With _nRows = 325 the array runs 0 to 325, so slot 326 (used by case 201 for the
                ' output-window option) does not exist here and would raise
                ' IndexOutOfRangeException. That option is stored in slot 319 instead, and 325 is
                ' the highest slot written.
                _nRows = 325

                ReDim cTips(_nRows)

                ' The first panel uses the three-argument form with 150. Case 201 passes 120 and
                ' -1.
                oPASS.AddPanel(150, 270, True)

                cTips(1) = oPASS.BuildSummary(1, 890, 2003,
                    oPASS.FormatList(StringTable.GetResourceString(900945), ""), 150)

                cTips(303) = oPASS.AddHelp(StringTable.GetResourceString(841401))

                ' Slot 7 has caption 911544 here. The 647/649 branch uses 908731 with the same
                ' second resource 878214.
                cTips(7) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(911544), StringTable.GetResourceString(878214), 120)
                cTips(10) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(910617), StringTable.GetResourceString(841463), 120)
                cTips(163) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                cTips(39) = oPASS.BuildDropoutControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                cTips(38) = oPASS.AddHelp(StringTable.GetResourceString(247586))
                cTips(292) = oPASS.AddHelp(StringTable.GetResourceString(841678))

                cTips(9) = oPASS.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                cTips(8) = oPASS.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                cTips(293) = oPASS.AddHelp(StringTable.GetResourceString(301357))
                cTips(6) = oPASS.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015)

                cTips(294) = oPASS.AddHelp(StringTable.GetResourceString(824698))
                cTips(323) = oPASS.AddTitleLabel(StringTable.GetResourceString(842266), 100)
                oPASS.EndUpdate()
                cTips(324) = oPASS.AddTitleLabel(StringTable.GetResourceString(842299), 360)
                oPASS.BeginUpdate()

                oPASS.SetSize(68, 245)

                ' Slots 2 and 179 both use caption 911565, as 647/649 shares 842332 for the same
                ' pair.
                cTips(2) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911565), StringTable.GetResourceString(910681))
                oPASS.EndUpdate()

                cTips(4) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911608), StringTable.GetResourceString(910795), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(179) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911565), StringTable.GetResourceString(910897))
                oPASS.EndUpdate()

                cTips(180) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911651), StringTable.GetResourceString(911011), 265, 0, 328)
                oPASS.BeginUpdate()

                cTips(305) = oPASS.AddSectionTitle(StringTable.GetResourceString(842793))
                oPASS.SaveCursor()
                oPASS.SetSize(105, 200)

                cTips(306) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840))
                oPASS.EndUpdate()
                cTips(321) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                oPASS.BeginUpdate()

                cTips(161) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                cTips(3) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)

                ' SaveLayout and the RestoreLayout after AddRow bracket the two-column block,
                ' exactly as in case 201.
                oPASS.SaveLayout()
                oPASS.RestoreCursor()
                oPASS.SetPosition(3, 356, 60)

                cTips(311) = oPASS.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                oPASS.EndUpdate()
                cTips(322) = oPASS.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                oPASS.BeginUpdate()

                cTips(168) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                oPASS.EndUpdate()
                cTips(162) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(169) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                oPASS.EndUpdate()
                cTips(164) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()
                cTips(170) = oPASS.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                oPASS.EndUpdate()
                cTips(165) = oPASS.BuildRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                oPASS.BeginUpdate()

                oPASS.AddRow({161, 3, 168, 162, 169, 164, 170, 165})
                oPASS.RestoreLayout()

                cTips(320) = oPASS.AddSectionTitle(StringTable.GetResourceString(180616))
                oPASS.SetSize(200, 270)
                ' The Corr_LT_P5 control in slot 5 uses the same arguments as in case 201.
                cTips(5) = oPASS.BuildRangeControl(_RangeType.Corr_LT_P5, StringTable.GetResourceString(911070), StringTable.GetResourceString(89536), 898, 2016)

                oPASS.AddPanel(175, 120)
                cTips(304) = oPASS.AddHelp(StringTable.GetResourceString(911135))
                cTips(172) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(901186), StringTable.GetResourceString(901211))
                cTips(314) = oPASS.AddHelp(StringTable.GetResourceString(845523))
                cTips(153) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911176), StringTable.GetResourceString(845589))
                cTips(315) = oPASS.AddHelp(StringTable.GetResourceString(180616))
                cTips(151) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911215), StringTable.GetResourceString(911248))
                cTips(152) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911283), StringTable.GetResourceString(911312))

                oPASS.AddPanel(90, 60)

                cTips(296) = oPASS.AddHelp(StringTable.GetResourceString(845779))

                cTips(11) = oPASS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                cTips(178) = oPASS.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, oPASS.BaseTop + 20)
                cTips(173) = oPASS.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032)

                cTips(325) = oPASS.AddNumberedCheckBox(112)

                oPASS.EndUpdate()
                cTips(112) = oPASS.AddQuickStartTable()
                oPASS.BeginUpdate()

                ' Same OneGroupN parse as case 201. At this point slot 325 already holds the
                ' numbered check box and slot 319 is still empty.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, cTips, oPASS)

                cTips(181) = oPASS.AddFirstCheckBox()
                cTips(90) = oPASS.AddThirdCheckBox()
                ' Slot 319 receives the output-window option, because 326 is outside this branch's
                ' 0 to 325 array.
                cTips(319) = oPASS.AddOutputWindowOption()

                cTips(47) = oPASS.AddSecondCheckBox()
                cTips(308) = oPASS.AddHelp(StringTable.GetResourceString(903210))

                cTips(46) = oPASS.AddCheckBox(StringTable.GetResourceString(903273), 1, 2014)
                cTips(175) = oPASS.AddCheckBox(StringTable.GetResourceString(911406), 1, 2014)
                cTips(176) = oPASS.AddCheckBox(StringTable.GetResourceString(903318), 0, 2014)

                cTips(300) = oPASS.AddChartHelp()
                cTips(20) = oPASS.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                cTips(22) = oPASS.AddListItem(StringTable.GetResourceString(911465), 5, 3361, 2331, 0, 0, 0)

                cTips(301) = oPASS.AddHelp(StringTable.GetResourceString(846160))
                cTips(13) = oPASS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                _CBTN.CaptionId29 = 56
                _CBTN.CaptionId30 = 57
                ' Same AddSmallButtons arguments as case 201, passed through _CBTN.
                PanelBuilder.AddSmallButtons(895, _CBTN, cTips, oPASS, 150)

                oPASS.AddPanel(170, 150)
                cTips(16) = oPASS.AddHelp(StringTable.GetResourceString(903657))
                cTips(174) = oPASS.AddCheckBox(StringTable.GetResourceString(903692), 0, 1032)
                cTips(54) = oPASS.BuildPlotButton()
                oPASS.EndUpdate()
                cTips(55) = oPASS.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                oPASS.BeginUpdate()

                oPASS.AddPanel(170, 150)
                cTips(18) = oPASS.AddChartOptions()
                oPASS.SetSize(90, 60)
                cTips(21) = oPASS.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                cTips(19) = oPASS.AddHelp(StringTable.GetResourceString(846438))
                oPASS.SaveCursor()
                ' SetSize(115, 140) applies to the final five combo boxes. Case 201 uses 130, 140,
                ' and the controls are otherwise identical.
                oPASS.SetSize(115, 140)
                cTips(150) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                cTips(156) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                cTips(154) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                cTips(157) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                cTips(158) = oPASS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(911490), StringTable.GetResourceString(911511))

        End Select

    End Sub

#End Region

End Module
