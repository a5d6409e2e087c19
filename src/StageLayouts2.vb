' Fills a caller-supplied string array with the controls of one input form, choosing among six
' hard-coded layouts by the procedure index it receives. Each branch follows the same sequence
' against the shared Context. It sets the title and upper bound and reallocates Items, then builds
' an opening panel of summary, labels, headings and range inputs. It continues with a checkbox
' panel whose divider sits between EndUpdate and BeginUpdate, a call to
' PanelBuilder.ParseFieldValues, list items, small buttons, then a plot panel with list options
' and combo boxes. The slot each control lands in is fixed per branch, and the same slot can hold
' a different kind of control in another branch, so readers of Items must know which Index built
' it.
Imports Pass2023
Imports GroupSequential.DropoutTables

''' <summary>
''' Module members are shared, so BuildStageLabels is called without creating any instance, and the
''' module itself holds no fields that carry state between calls.
''' </summary>
Module StageLayouts2

    ''' <summary>
    ''' Index only selects the layout and is never written. Title, MaxIndex and Items are outputs
    ''' written through ByRef, and Items is replaced rather than extended. There is no Case Else, so
    ''' for an Index matching none of the six cases the sub returns without touching Title,
    ''' MaxIndex, Items or Context, and the caller keeps whatever it passed in.
    ''' </summary>
    Public Sub BuildStageLabels(ByRef Index As Integer, ByRef Title As String, ByRef MaxIndex As Integer, ByRef Items() As String, ByRef Context As PanelBuilder.PanelContext)

        ' Select Case evaluates Index once and runs only the first matching branch. The branches
        ' share no code, so a change to a control common to all layouts, such as the alpha input
        ' or the text box in slot 13, has to be repeated in each of the six branches.
        Select Case Index

            ' Of the six layouts, only this branch uses summary id 2932, small-button id 3094 and
            ' a first combo box built from 1093201 and 2933. It is also the only one to place a
            ' StdDevRange input in slot 2.
            Case Enums._ProcedureNames_PASS2023._ComparisonOtherGroup

                ' All six branches fetch the title from resource 878039, so every layout shares
                ' one title string and only the body differs.
                Title = StringTable.GetResourceString(878039)
                ' MaxIndex is 170 because that is the highest slot any branch writes, Items(170)
                ' from AddFourthCheckBox. ReDim Items(170) creates 171 elements, 0 through 170, so
                ' storing a control above 170 would raise IndexOutOfRangeException unless MaxIndex
                ' is raised with it.
                MaxIndex = 170
                ' ReDim without Preserve throws away the caller's array and starts every element
                ' as Nothing. Slots this branch never assigns, slot 0 among them, stay Nothing, so
                ' code that walks Items must skip gaps.
                ReDim Items(MaxIndex)
                ' The opening panel is the only AddPanel call in each branch that passes True as a
                ' third argument. The later panels use the two-argument form.
                Context.AddPanel(205, 270, True)

                ' FormatList runs first with an empty second argument, and its result becomes the
                ' third argument of BuildSummary. Slot 10 holds the summary in every branch.
                Items(10) = Context.BuildSummary(1, 2932, Context.FormatList(StringTable.GetResourceString(1092447), ""))
                ' In all six branches the labels in slots 88 and 89 share the second argument (450
                ' here, 380 or 390 elsewhere). They differ only in text and in the third argument,
                ' which is -3 for slot 88 and 17 for slot 89.
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1092516), 450, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1092555), 450, 17, 0, 1)

                ' Slot 37 gets the same heading in every branch and comes straight before the list
                ' control in slot 14.
                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                ' Slot 14 is built with identical arguments in every branch: ListBox2, 1, 446,
                ' 3933, an empty string and 110.
                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                ' The headings in slots 38 and 39 use resources 247586 and 277655. The same two
                ' ids return near the end as the second text of the combo boxes in slots 153 and
                ' 155, though case 539 gives slot 153 another text.
                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                ' Slot 9 is filled before slot 8, so slot order does not follow the order of
                ' creation and a slot number is an identifier, not a position. The last argument
                ' of this Power input is 2747 in the first five branches and 4137 in case 539.
                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                ' The N_GE3 input in slot 7 takes 309 and 1705 in every branch. Slot 41's heading
                ' precedes it each time.
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                ' Slot 29's heading opens the block of procedure-specific inputs. From here to the
                ' second AddPanel the branches differ most in which slots they use and which range
                ' types they pass.
                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))
                Items(42) = Context.AddSubHeading(StringTable.GetResourceString(1092610))
                ' Slots 3 and 1 both use Unbounded_Not0, with consecutive last arguments 4113 and
                ' 4114. Branch two keeps slot 1 with 4114 but drops slot 3.
                Items(3) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1092709), StringTable.GetResourceString(89543), 296, 4113)
                Items(1) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1092748), StringTable.GetResourceString(89543), 111, 4114)
                Items(6) = Context.AddSubHeading(StringTable.GetResourceString(909433))

                ' Slot 91 is a list control here, but case 539 stores a list item in slot 91, so a
                ' reader cannot infer the control type from the index alone.
                Items(91) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1092787), 0, 2940, 4115, StringTable.GetResourceString(1092846), 110)

                ' Here slot 2 is a StdDevRange input with 4116. Branches two through five put a
                ' Corr_GT0_LT1 input with 4122 in slot 2. Case 539 puts the 4116 StdDevRange input
                ' in slot 16 instead, so the meaning of slot 2 depends on Index.
                Items(2) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1092859), StringTable.GetResourceString(21503), 385, 4116)
                ' Slot 34 holds a Corr_GT0_LT1 input with 4117 here. Branch four moves the 4117
                ' input to slot 36 and uses slot 34 for a StdDevRange, and branch five makes slot
                ' 34 a list item.
                Items(34) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1092918), StringTable.GetResourceString(89543), 2038, 4117)

                ' The spacer in slot 130 appears only in branches one and two. At the same point,
                ' branches three and five add a subheading in slot 113.
                Items(130) = Context.BuildVertSpacer(10)

                ' Slot 92's list control has the same arguments in branches one, two, three and
                ' five, while branch four has none. The inputs that follow carry 4119, 4120 and
                ' 4121, continuing from the list control's 4118.
                Items(92) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1092955), 0, 2940, 4118, StringTable.GetResourceString(1092996), 110)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(35) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093068), StringTable.GetResourceString(89543), 2038, 4120)
                Items(5) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093105), StringTable.GetResourceString(21503), 370, 4121)

                ' The second panel holds the checkbox section. Its first argument is 80 here, 90
                ' in branches two, three, five and 539, and 70 in branch four.
                Context.AddPanel(80, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                ' Slot 43's heading and slot 11's checkbox use identical arguments in all six
                ' branches.
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 112 equals the slot that AddDivider fills three lines below, and
                ' every branch repeats this pairing. Moving the divider to another slot means
                ' changing both numbers together.
                Items(28) = Context.AddNumberedCheckBox(112)

                ' EndUpdate comes before AddDivider and BeginUpdate right after it, so the divider
                ' is the only control added between the pair. All six branches keep exactly this
                ' order.
                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                ' ParseFieldValues receives the whole array with ProcedureType.OneGroupN in all
                ' six branches, whatever the layout. When it runs, slots 161, 94, 170, 47, 44, the
                ' list items, list options and combo boxes have not been assigned and still hold
                ' Nothing.
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                ' The five checkbox calls run in the order First, Third, Fourth, Second, Fifth
                ' into slots 161, 94, 170, 47 and 44, and this sequence is identical in every
                ' branch. Slot 170 is the top of the array set by MaxIndex.
                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                ' Each list item passes 5, 3361, 2331 and three zeros. Every label below reappears
                ' as an AddListOption in the plot panel, in the same order and with 2332 in place
                ' of 2331, under a different slot: 20 becomes 21, 90 becomes 95, 22 becomes 96, 30
                ' becomes 97, and so on.
                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Items(22) = Context.AddListItem(StringTable.GetResourceString(1093166), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093180), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093187), 5, 3361, 2331, 0, 0, 0)
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)

                ' Slot 45's heading and the TextBox2 in slot 13 use the same arguments in every
                ' branch and always come straight before AddSmallButtons.
                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The first argument differs per branch (3094, 2945, 2953, 2952, 2954, 2961),
                ' while the trailing 150 is the same in all six. Items and Context are passed
                ' along with it.
                PanelBuilder.AddSmallButtons(3094, Items, Context, 150)
                ' The third panel, always AddPanel(170, 150), holds the plot section, its list
                ' options and the combo boxes.
                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                ' SetSize(70, 60) applies to the list options that follow. It is changed to
                ' SetSize(125, 140) before the combo boxes, so reordering these blocks would give
                ' the options and combos each other's sizes.
                Context.SetSize(70, 60)

                ' These seven options mirror the seven list items above, one for one, with the
                ' same labels in the same order.
                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Items(96) = Context.AddListOption(StringTable.GetResourceString(1093166), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1093180), 5, 3361, 2332, 0, 0, 0)
                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093187), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                ' Slot 19's heading is added after the options and before the combo boxes in every
                ' branch.
                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                Context.SetSize(125, 140)

                ' Every combo box is a ComboBox2 ending in 1132. Its first text usually matches a
                ' list label above, and the fourth argument varies. Slots are filled in the order
                ' 150, 152, 153, 155, 154, 151, not in numeric order.
                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1093201), 2933, 1132)
                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(154) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093166), StringTable.GetResourceString(1093222), 2934, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)
                Items(156) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093180), StringTable.GetResourceString(1093232), 2936, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 2938, 1132)
                ' Slots 159 and 160 take labels 1093247 and 1093275, the same ids that branch four
                ' uses for list items 48 and 49.
                Items(159) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093247), StringTable.GetResourceString(1093262), 2941, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093275), StringTable.GetResourceString(1093290), 2942, 1132)

            ' Compared with the first branch, this layout drops the slot 3 input, the slot 91 list
            ' control and the slot 34 input. It also drops list item 22, option 96 and combo boxes
            ' 154 and 159, and relabels slots 31 and 32.
            Case Enums._ProcedureNames_PASS2023._ComparisonOtherGroupSignUnknown

                Title = StringTable.GetResourceString(878039)
                MaxIndex = 170
                ReDim Items(MaxIndex)
                ' The opening panel has the same 205, 270, True arguments as the first branch, and
                ' the labels below narrow to 380.
                Context.AddPanel(205, 270, True)

                ' Summary id 2944 is shared by branches two through five, while branch one uses
                ' 2932 and case 539 uses 2962.
                Items(10) = Context.BuildSummary(1, 2944, Context.FormatList(StringTable.GetResourceString(1092447), ""))
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1093303), 380, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1093392), 380, 17, 0, 1)

                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))
                ' Subheading 1093461 in slot 42 is shared by branches two, three, five and 539.
                ' Branch four leaves slot 42 for a list item.
                Items(42) = Context.AddSubHeading(StringTable.GetResourceString(1093461))
                Items(1) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1092748), StringTable.GetResourceString(89543), 111, 4114)
                Items(6) = Context.AddSubHeading(StringTable.GetResourceString(909433))

                ' Slot 2 here is a Corr_GT0_LT1 input with 4122, the form branches three, four and
                ' five also use.
                Items(2) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093506), StringTable.GetResourceString(937544), 385, 4122)

                Items(130) = Context.BuildVertSpacer(10)

                Items(92) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1092955), 0, 2940, 4118, StringTable.GetResourceString(1092996), 110)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(35) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093068), StringTable.GetResourceString(89543), 2038, 4120)
                Items(5) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093105), StringTable.GetResourceString(21503), 370, 4121)

                ' AddPanel(90, 60) here matches SetSize(90, 60) before the list options further
                ' down.
                Context.AddPanel(90, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The divider pairing is the same as in the first branch: slot 28 is given 112,
                ' and slot 112 is filled between EndUpdate and BeginUpdate.
                Items(28) = Context.AddNumberedCheckBox(112)

                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                ' Six list items here, without slot 22. Slots 31 and 32 use 1093565 and 1093574,
                ' and the matching options in slots 98 and 99 use the same pair.
                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093565), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093574), 5, 3361, 2331, 0, 0, 0)
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)

                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Small-button id 2945 is used only by this branch.
                PanelBuilder.AddSmallButtons(2945, Items, Context, 150)

                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                Context.SetSize(90, 60)

                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1093565), 5, 3361, 2332, 0, 0, 0)
                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093574), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                Context.SetSize(125, 140)

                ' The first combo box uses 1093597 and 2946 in branches two through five, whereas
                ' branch one uses 1093201 and 2933.
                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1093597), 2946, 1132)
                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)
                Items(156) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093565), StringTable.GetResourceString(1093626), 2943, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 2938, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093275), StringTable.GetResourceString(1093290), 2942, 1132)

            ' This branch changes slot 1 to a LogHaz_Not0 input with 4130 and swaps the slot 6
            ' subheading text. It brackets the list control with subheadings in slots 113 and 114
            ' and turns slot 5 into a Corr_GT0_LT1 input with 4123.
            Case Enums._ProcedureNames_PASS2023._ComparisonOtherGroupMedDurUnknown

                Title = StringTable.GetResourceString(878039)
                MaxIndex = 170
                ReDim Items(MaxIndex)
                Context.AddPanel(205, 270, True)

                Items(10) = Context.BuildSummary(1, 2944, Context.FormatList(StringTable.GetResourceString(1092447), ""))
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1093633), 390, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1093722), 390, 17, 0, 1)

                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))
                Items(42) = Context.AddSubHeading(StringTable.GetResourceString(1093461))
                ' LogHaz_Not0 appears only in branches three and five, with last arguments 4130
                ' and 4131.
                Items(1) = Context.AddRangeInput(Enums._RangeType.LogHaz_Not0, StringTable.GetResourceString(1092748), StringTable.GetResourceString(89543), 111, 4130)
                Items(6) = Context.AddSubHeading(StringTable.GetResourceString(180616))

                Items(2) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093506), StringTable.GetResourceString(937544), 385, 4122)

                ' Subheadings 113 and 114 appear only in branches three and five, taking the place
                ' of spacer 130.
                Items(113) = Context.AddSubHeading(StringTable.GetResourceString(819895))

                Items(92) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1092955), 0, 2940, 4118, StringTable.GetResourceString(1092996), 110)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(35) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093068), StringTable.GetResourceString(89543), 2038, 4120)
                Items(114) = Context.AddSubHeading(StringTable.GetResourceString(1093803))

                ' Slot 5 here is Corr_GT0_LT1 with 4123, where branches one and two use a
                ' StdDevRange input with 4121.
                Items(5) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093846), StringTable.GetResourceString(937544), 370, 4123)

                ' The checkbox panel and the later SetSize(90, 60) both use 90, as in branches two
                ' and five.
                Context.AddPanel(90, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                Items(28) = Context.AddNumberedCheckBox(112)

                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                ' ParseFieldValues is called with the same OneGroupN value as every other branch,
                ' even though this branch's slot 1 and slot 5 inputs are of different range types.
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093565), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093574), 5, 3361, 2331, 0, 0, 0)
                ' Slot 33's label is 1068288 here, and option 93 below uses the same id, keeping
                ' the list and option sets aligned.
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1068288), 5, 3361, 2331, 0, 0, 0)

                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Small-button id 2953 is used only by this branch.
                PanelBuilder.AddSmallButtons(2953, Items, Context, 150)

                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                Context.SetSize(90, 60)

                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1093565), 5, 3361, 2332, 0, 0, 0)
                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093574), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1068288), 5, 3361, 2332, 0, 0, 0)
                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                Context.SetSize(125, 140)

                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1093597), 2946, 1132)
                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)
                Items(156) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093565), StringTable.GetResourceString(1093626), 2943, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                ' Combo box 158 takes 1093905 and 2947, a pair no other branch uses.
                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093905), StringTable.GetResourceString(1093920), 2947, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093275), StringTable.GetResourceString(1093290), 2942, 1132)

            ' This branch has the narrowest opening panel (195), builds its summary and list texts
            ' into locals, and gives its list control width argument 230. It has the most range
            ' inputs, ten list items and options, and twelve combo boxes split into two groups of
            ' six.
            Case Enums._ProcedureNames_PASS2023._ComparisonOtherGroupSignUnknownMedDurUnknown

                Title = StringTable.GetResourceString(878039)
                MaxIndex = 170
                ReDim Items(MaxIndex)

                Context.AddPanel(195, 270, True)

                ' summaryText holds the FormatList result from resource 1093933 and is passed to
                ' BuildSummary unchanged. Evaluating it first gives the same call order as the
                ' inline form used elsewhere.
                Dim summaryText As String = Context.FormatList(StringTable.GetResourceString(1093933), "")

                Items(10) = Context.BuildSummary(1, 2944, summaryText)
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1094004), 390, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1094091), 390, 17, 0, 1)

                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))

                ' listText is built the same way and becomes the sixth argument of the list
                ' control, where other branches pass a raw resource string or an empty one.
                Dim listText As String = Context.FormatList(StringTable.GetResourceString(1094160), "")

                ' The list control goes in slot 91 with 2948, 4124 and 230, instead of slot 92
                ' with 2940, 4118 and 110 as in branches one, two, three and five.
                Items(91) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1094223), 0, 2948, 4124, listText, 230)

                ' Slots 3 and 1 both use Unbounded_Not0 with 4125 and 4126, both with 111 as the
                ' fourth argument, unlike branch one's 296 and 111.
                Items(3) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1094268), StringTable.GetResourceString(89543), 111, 4125)

                Items(1) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1092748), StringTable.GetResourceString(89543), 111, 4126)

                Items(2) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093506), StringTable.GetResourceString(937544), 385, 4122)

                ' Six range inputs follow with last arguments 4127, 4119, 4117, 4120 and 4128
                ' around slot 2's 4122. The 4117 input sits in slot 36 here, not in slot 34 as in
                ' branch one.
                Items(34) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1092859), StringTable.GetResourceString(21503), 370, 4127)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(36) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1092918), StringTable.GetResourceString(89543), 2038, 4117)
                Items(35) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093068), StringTable.GetResourceString(89543), 2038, 4120)
                Items(5) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1094307), StringTable.GetResourceString(21503), 370, 4128)

                ' The checkbox panel uses 70, the same value as the later SetSize(70, 60).
                Context.AddPanel(70, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                Items(28) = Context.AddNumberedCheckBox(112)

                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 42 holds a list item in this branch. No subheading was written to slot 42
                ' earlier in this branch, so nothing is overwritten, though in other branches slot
                ' 42 is a subheading.
                Items(42) = Context.AddListItem(StringTable.GetResourceString(1094360), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093565), 5, 3361, 2331, 0, 0, 0)
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1093180), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093187), 5, 3361, 2331, 0, 0, 0)
                ' Slots 48, 49 and 46 are used only here. Their labels 1093247, 1093275 and
                ' 1094367 return as options 101, 103 and 100 and as combo boxes 162, 160 and 163.
                Items(48) = Context.AddListItem(StringTable.GetResourceString(1093247), 5, 3361, 2331, 0, 0, 0)
                Items(49) = Context.AddListItem(StringTable.GetResourceString(1093275), 5, 3361, 2331, 0, 0, 0)
                Items(46) = Context.AddListItem(StringTable.GetResourceString(1094367), 5, 3361, 2331, 0, 0, 0)

                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Small-button id 2952 is used only by this branch.
                PanelBuilder.AddSmallButtons(2952, Items, Context, 150)

                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                Context.SetSize(70, 60)

                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' Option 96 pairs with list item 42 through label 1094360, and the ten options
                ' follow the ten list items in the same label order.
                Items(96) = Context.AddListOption(StringTable.GetResourceString(1094360), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1093565), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1093180), 5, 3361, 2332, 0, 0, 0)
                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093187), 5, 3361, 2332, 0, 0, 0)
                Items(101) = Context.AddListOption(StringTable.GetResourceString(1093247), 5, 3361, 2332, 0, 0, 0)
                Items(103) = Context.AddListOption(StringTable.GetResourceString(1093275), 5, 3361, 2332, 0, 0, 0)
                Items(100) = Context.AddListOption(StringTable.GetResourceString(1094367), 5, 3361, 2332, 0, 0, 0)

                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                ' SetSize(120, 140) here, against 125 in branches one, two, three and five.
                Context.SetSize(120, 140)

                ' The saved cursor marks where slot 150 begins. After six combo boxes,
                ' RestoreCursor returns to it and SetPosition(380, 70, 150) is applied before the
                ' remaining six, so the save must come before slot 150 and the restore before slot
                ' 156.
                Context.SaveCursor()

                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1093597), 2946, 1132)

                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(154) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1094360), StringTable.GetResourceString(1094378), 2950, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)

                ' Unlike case 539, no PushState and PopState pair wraps this restore, so only
                ' SaveCursor, RestoreCursor and SetPosition separate the two groups.
                Context.RestoreCursor()
                Context.SetPosition(380, 70, 150)

                Items(156) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093565), StringTable.GetResourceString(1093626), 2943, 1132)

                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093180), StringTable.GetResourceString(1093232), 2949, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                ' Slots 162 and 163 carry labels 1093247 and 1094367 here, whereas case 539 uses
                ' slot 163 for 1093180 and slot 162 for 1095229.
                Items(162) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093247), StringTable.GetResourceString(1093262), 2941, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093275), StringTable.GetResourceString(1093290), 2942, 1132)
                Items(163) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1094367), StringTable.GetResourceString(1094383), 2951, 1132)

            ' This layout follows the third branch closely. Slot 1 is a LogHaz_Not0 input with
            ' 4131, slot 114's subheading uses 1094550, and slot 5 is the only Prop_GT0_LE1 input
            ' in the file.
            Case Enums._ProcedureNames_PASS2023._ComparisonOtherGroupMedVarUnknown

                Title = StringTable.GetResourceString(878039)
                MaxIndex = 170
                ReDim Items(MaxIndex)
                Context.AddPanel(205, 270, True)

                Items(10) = Context.BuildSummary(1, 2944, Context.FormatList(StringTable.GetResourceString(1092447), ""))
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1094392), 390, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1094481), 390, 17, 0, 1)

                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))
                Items(42) = Context.AddSubHeading(StringTable.GetResourceString(1093461))
                Items(1) = Context.AddRangeInput(Enums._RangeType.LogHaz_Not0, StringTable.GetResourceString(1092748), StringTable.GetResourceString(89543), 111, 4131)
                Items(6) = Context.AddSubHeading(StringTable.GetResourceString(180616))

                Items(2) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093506), StringTable.GetResourceString(937544), 385, 4122)

                Items(113) = Context.AddSubHeading(StringTable.GetResourceString(819895))

                Items(92) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1092955), 0, 2940, 4118, StringTable.GetResourceString(1092996), 110)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(35) = Context.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1093068), StringTable.GetResourceString(89543), 2038, 4120)
                Items(114) = Context.AddSubHeading(StringTable.GetResourceString(1094550))

                ' Prop_GT0_LE1 with 4129 appears only here, and its second text 937544 is the one
                ' used by the Corr_GT0_LT1 inputs in slot 2.
                Items(5) = Context.AddRangeInput(Enums._RangeType.Prop_GT0_LE1, StringTable.GetResourceString(1094621), StringTable.GetResourceString(937544), 370, 4129)

                Context.AddPanel(90, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                Items(28) = Context.AddNumberedCheckBox(112)

                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093565), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093574), 5, 3361, 2331, 0, 0, 0)
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1094676), 5, 3361, 2331, 0, 0, 0)
                ' Slot 34's list item passes 1 as its second argument. Every other list item
                ' passes 5, except slot 91 in case 539, which passes 3.
                Items(34) = Context.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)

                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Small-button id 2954 is used only by this branch.
                PanelBuilder.AddSmallButtons(2954, Items, Context, 150)

                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                Context.SetSize(90, 60)

                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1093565), 5, 3361, 2332, 0, 0, 0)
                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093574), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1094676), 5, 3361, 2332, 0, 0, 0)

                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                Context.SetSize(125, 140)

                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1093597), 2946, 1132)
                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)
                Items(156) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093565), StringTable.GetResourceString(1093626), 2943, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                ' Combo box 158 pairs 1094676, the label shared with list item 33 and option 93,
                ' with 1094681 and 2955.
                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1094676), StringTable.GetResourceString(1094681), 2955, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093275), StringTable.GetResourceString(1093290), 2942, 1132)

            ' This case is matched by the literal 539 rather than an Enums member, so renumbering
            ' the enum does not move it. If a case above ever evaluates to 539, Select Case takes
            ' that earlier branch and this one is never reached.
            Case 539

                Title = StringTable.GetResourceString(878039)
                MaxIndex = 170
                ReDim Items(MaxIndex)
                ' The widest opening panel (235) holds this branch's four StdDevRange inputs and
                ' the extra slot 115 to 117 section.
                Context.AddPanel(235, 270, True)

                ' Both the summary id 2962 and the FormatList resource 1094684 are unique to this
                ' branch.
                Items(10) = Context.BuildSummary(1, 2962, Context.FormatList(StringTable.GetResourceString(1094684), ""))
                Items(88) = Context.AddLabel(StringTable.GetResourceString(1094721), 380, -3, 0, 1)
                Items(89) = Context.AddLabel(StringTable.GetResourceString(1094778), 380, 17, 0, 1)

                Items(37) = Context.AddHeading(StringTable.GetResourceString(977105))

                Items(14) = Context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                Items(38) = Context.AddHeading(StringTable.GetResourceString(247586))
                Items(39) = Context.AddHeading(StringTable.GetResourceString(277655))
                Items(40) = Context.AddHeading(StringTable.GetResourceString(841678))

                ' The Power input ends in 4137 here instead of the 2747 used by the other five
                ' branches.
                Items(9) = Context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 4137)
                Items(8) = Context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                Items(41) = Context.AddHeading(StringTable.GetResourceString(301357))
                Items(7) = Context.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)

                Items(29) = Context.AddHeading(StringTable.GetResourceString(824698))
                Items(42) = Context.AddSubHeading(StringTable.GetResourceString(1093461))
                ' Slots 3 and 1 use Unbounded_Not0 with 4132 and 4133, again with 296 and 111 as
                ' the fourth arguments, as in branch one.
                Items(3) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1094851), StringTable.GetResourceString(89543), 296, 4132)
                Items(1) = Context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1094912), StringTable.GetResourceString(89543), 111, 4133)
                Items(6) = Context.AddSubHeading(StringTable.GetResourceString(909433))

                ' Four StdDevRange inputs go into slots 16, 4, 5 and 36 with 4116, 4119, 4121 and
                ' 4134. No list control precedes them here, unlike the other branches.
                Items(16) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1092859), StringTable.GetResourceString(21503), 370, 4116)
                Items(4) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093009), StringTable.GetResourceString(21503), 370, 4119)
                Items(5) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1093105), StringTable.GetResourceString(21503), 370, 4121)
                Items(36) = Context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1094973), StringTable.GetResourceString(21503), 370, 4134)

                ' Slots 115 to 117 are used only here, and Corr_GE0_LT1 appears nowhere else, with
                ' 4135 and 4136.
                Items(115) = Context.AddSubHeading(StringTable.GetResourceString(1095012))
                Items(116) = Context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1095051), StringTable.GetResourceString(27325), 385, 4135)
                Items(117) = Context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1095122), StringTable.GetResourceString(27325), 385, 4136)

                ' The checkbox panel uses 90, and the divider pairing with slot 112 is unchanged.
                Context.AddPanel(90, 60)

                Items(43) = Context.AddHeading(StringTable.GetResourceString(845779))
                Items(11) = Context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                Items(28) = Context.AddNumberedCheckBox(112)

                Context.EndUpdate()

                Items(112) = Context.AddDivider()

                Context.BeginUpdate()
                PanelBuilder.ParseFieldValues(ProcedureType.OneGroupN, Items, Context)

                Items(161) = Context.AddFirstCheckBox()
                Items(94) = Context.AddThirdCheckBox()
                Items(170) = Context.AddFourthCheckBox()

                Items(47) = Context.AddSecondCheckBox()
                Items(44) = Context.AddFifthCheckBox()

                ' The cursor is saved before slot 20. After six list items, PushState(True) runs,
                ' RestoreCursor goes back to the saved point and SetPosition(240, 46, 60) offsets
                ' it. PopState(True) then closes the group after five more items.
                Context.SaveCursor()

                Items(20) = Context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Slot 91 is a list item here, with 3 as its second argument, where other branches
                ' use slot 91 for a list control or leave it empty.
                Items(91) = Context.AddListItem(StringTable.GetResourceString(1095193), 3, 3361, 2331, 0, 0, 0)
                Items(90) = Context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Items(22) = Context.AddListItem(StringTable.GetResourceString(1093166), 5, 3361, 2331, 0, 0, 0)
                Items(30) = Context.AddListItem(StringTable.GetResourceString(1093173), 5, 3361, 2331, 0, 0, 0)
                Items(31) = Context.AddListItem(StringTable.GetResourceString(1093565), 5, 3361, 2331, 0, 0, 0)

                ' PushState comes before RestoreCursor in each of this branch's three groups. Each
                ' push is matched by one PopState before the next section starts, so the pushes
                ' and pops stay balanced.
                Context.PushState(True)

                Context.RestoreCursor()
                Context.SetPosition(240, 46, 60)

                ' Slots 73, 74 and 75 are list items only in this branch. Slot 33 keeps label
                ' 1093194, while slot 73 takes 1093180, the label branches one and four put
                ' elsewhere.
                Items(73) = Context.AddListItem(StringTable.GetResourceString(1093180), 5, 3361, 2331, 0, 0, 0)
                Items(32) = Context.AddListItem(StringTable.GetResourceString(1093187), 5, 3361, 2331, 0, 0, 0)
                Items(33) = Context.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                Items(74) = Context.AddListItem(StringTable.GetResourceString(1095218), 5, 3361, 2331, 0, 0, 0)
                Items(75) = Context.AddListItem(StringTable.GetResourceString(1095229), 5, 3361, 2331, 0, 0, 0)

                Context.PopState(True)

                Items(45) = Context.AddHeading(StringTable.GetResourceString(846160))
                Items(13) = Context.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                PanelBuilder.AddSmallButtons(2961, Items, Context, 150)

                Context.AddPanel(170, 150)

                Items(18) = Context.AddPlotSection()

                ' SetSize(70, 60) is set before the cursor is saved, so the second group of
                ' options starts from a point taken after the size change.
                Context.SetSize(70, 60)

                Context.SaveCursor()

                Items(21) = Context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Items(95) = Context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Items(96) = Context.AddListOption(StringTable.GetResourceString(1093166), 5, 3361, 2332, 0, 0, 0)
                Items(97) = Context.AddListOption(StringTable.GetResourceString(1093173), 5, 3361, 2332, 0, 0, 0)
                ' Option 77 carries label 1093180 to match list item 73, and option 98 carries
                ' 1095218 to match list item 74, so slot 98 differs in label from every other
                ' branch.
                Items(77) = Context.AddListOption(StringTable.GetResourceString(1093180), 5, 3361, 2332, 0, 0, 0)

                Context.PushState(True)

                Context.RestoreCursor()
                ' SetPosition here uses 200 as its first value, against 240 for the list items,
                ' while 46 and 60 are the same.
                Context.SetPosition(200, 46, 60)

                Items(99) = Context.AddListOption(StringTable.GetResourceString(1093187), 5, 3361, 2332, 0, 0, 0)
                Items(93) = Context.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                Items(98) = Context.AddListOption(StringTable.GetResourceString(1095218), 5, 3361, 2332, 0, 0, 0)
                Items(76) = Context.AddListOption(StringTable.GetResourceString(1095229), 5, 3361, 2332, 0, 0, 0)

                Context.PopState(True)

                Items(19) = Context.AddHeading(StringTable.GetResourceString(846438))

                ' Here the cursor is saved before SetSize(70, 140), the reverse of the order used
                ' for the options above.
                Context.SaveCursor()

                Context.SetSize(70, 140)

                ' The first two combo boxes take labels 920955 and 14668, and slot 153's second
                ' text is 1045768. All three are unique to this branch, while 401, 395 and 397
                ' keep their values.
                Items(150) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1095236), 2957, 1132)
                Items(152) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                Items(153) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                Items(155) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Items(154) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093166), StringTable.GetResourceString(1093222), 2934, 1132)
                Items(151) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093173), StringTable.GetResourceString(1093227), 2935, 1132)

                Context.PushState(True)

                Context.RestoreCursor()
                ' The third value 140 equals the second value of the SetSize(70, 140) in effect,
                ' just as the two list groups pass 60 alongside SetSize(70, 60).
                Context.SetPosition(280, 46, 140)

                ' Slot 163 holds label 1093180 here, while branch four put 1094367 there, so combo
                ' slot meanings also depend on Index.
                Items(163) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093180), StringTable.GetResourceString(1093232), 2949, 1132)
                Items(157) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093187), StringTable.GetResourceString(1093237), 2937, 1132)
                Items(158) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 2938, 1132)
                Items(159) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1095257), StringTable.GetResourceString(1095266), 2958, 1132)
                Items(160) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1095273), StringTable.GetResourceString(1095282), 2959, 1132)
                Items(162) = Context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1095229), StringTable.GetResourceString(1095289), 2960, 1132)

                ' The final PopState balances the third PushState. After it the Select ends and
                ' the sub returns with Items, Title and MaxIndex set for case 539.
                Context.PopState(True)

        End Select

    End Sub

End Module
