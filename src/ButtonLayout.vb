''' <summary>
''' Fills in the caption, the control count and the control definition strings for one ribbon tab,
''' chosen by the tab id passed in. All the work goes through a single PanelBuilder.PanelContext.
''' Each builder call on it returns a definition string, which is stored at a fixed slot of
''' Button_Definitions. So the slot number decides where a definition lands in the array, while the
''' calls reach the context in source order. Two shared helpers, PanelBuilder.ParseFieldValues and
''' PanelBuilder.AddPlainButtons, get the same array and context partway through and can write into
''' slots too. Every caption and list text comes from StringTable by numeric id, and several ids
''' come back across range controls, list items, list options and hidden combo boxes.
''' </summary>
Module ButtonLayout

    ''' <summary>
    ''' All four parameters are ByRef, so the caller gets Title, the count and a freshly sized array
    ''' back through them, and vb is the builder the caller supplies. For any p_TabId other than 669
    ''' no Case matches, and Title, n_Ribbon_Buttons and Button_Definitions return exactly as passed
    ''' in.
    ''' </summary>
    Public Sub BuildButtonLayout(ByRef p_TabId As Integer, ByRef Title As String, ByRef n_Ribbon_Buttons As Integer, ByRef Button_Definitions() As String, ByRef vb As PanelBuilder.PanelContext)
        Select Case p_TabId

            Case 669   'ALLOCATION
                Title = StringTable.GetResourceString(878039)
                n_Ribbon_Buttons = 345
                ' ReDim without Preserve drops whatever the caller's array held and makes slots 0
                ' through 345, 346 in all. The highest index written below is 345, so it just
                ' fits; any index above n_Ribbon_Buttons would throw IndexOutOfRangeException.
                ' Slots that neither this Case nor the helpers assign, such as slot 0, stay
                ' Nothing.
                ReDim Button_Definitions(0 To n_Ribbon_Buttons)

                Dim s_Logo As String
                Dim s_Logo_ENG As String
                Dim s_Logo_PE As String
                Dim s_Logo_Alt As String

                ' The first panel is opened before the With block and before any definition is
                ' built, so every control that follows is added after it.
                vb.AddPanel(220, 270, True)
                With vb

                    s_Logo_ENG = StringTable.GetResourceString(1134222)
                    s_Logo_PE = StringTable.GetResourceString(939922)
                    s_Logo_Alt = StringTable.GetResourceString(939935)
                    ' Joins the three logo strings with the resource 39637 string between each
                    ' pair, giving A & sep & B & sep & C. The same separator id joins every
                    ' multi-part list text in this Case.
                    s_Logo = s_Logo_ENG & StringTable.GetResourceString(39637) & s_Logo_PE & StringTable.GetResourceString(39637) & s_Logo_Alt

                    ' Before it becomes part of the summary in slot 1, the joined logo text goes
                    ' through FormatList with an empty second argument.
                    Button_Definitions(1) = .BuildSummary(1, _
                                                          3392, .FormatList(s_Logo, ""), 130)

                    ' These two labels share every argument except the text and the third one, -3
                    ' for slot 88 and 17 for slot 89.
                    Button_Definitions(88) = .AddLabel(StringTable.GetResourceString(1134243), 460, -3, 0, 1)
                    Button_Definitions(89) = .AddLabel(StringTable.GetResourceString(1134290), 460, 17, 0, 1)

                    Button_Definitions(48) = .AddSectionTitle(StringTable.GetResourceString(177716))

                    Button_Definitions(9) = .BuildControl(Pass2023.Enums._ButtonType.List_42, _
                                                          StringTable.GetResourceString(939952), _
                                                          StringTable.GetResourceString(939975), 120)

                    Button_Definitions(34) = .AddSectionTitle(StringTable.GetResourceString(247586))
                    Button_Definitions(32) = .AddSectionTitle(StringTable.GetResourceString(841678))
                    ' Captions 841709 and 841731 used by these two range controls come back later
                    ' as list item, list option and hidden combo box captions. Changing an id here
                    ' without the others leaves those entries showing different text.
                    Button_Definitions(2) = .BuildRangeControl(Pass2023.Enums._RangeType.Power, _
                                                               StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                    Button_Definitions(3) = .BuildRangeControl(Pass2023.Enums._RangeType.Alpha, _
                                                               StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4600)
                    Button_Definitions(33) = .AddSectionTitle(StringTable.GetResourceString(301357))

                    '**** Total Allocation

                    Dim s_Sec As String

                    Dim s2 As String
                    Dim s3 As String
                    Dim s4 As String

                    s_Sec = StringTable.GetResourceString(919854)
                    s2 = StringTable.GetResourceString(940008)
                    s3 = StringTable.GetResourceString(940047)
                    s4 = StringTable.GetResourceString(940088)

                    ' s_Sec now holds four parts and three separators. s2 to s4 are reused for the
                    ' second list below, so this join must run before they are reassigned.
                    s_Sec = s_Sec & StringTable.GetResourceString(39637) & s2 & StringTable.GetResourceString(39637) & s3 & StringTable.GetResourceString(39637) & s4

                    ' The two allocation lists, here and in slot 323, both use caption 942138 and
                    ' last argument 325. They differ in the ids and in the joined text passed in.
                    Button_Definitions(313) = .BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, s_Sec, 325)

                    Button_Definitions(116) = .BuildRangeControl(Pass2023.Enums._RangeType.NGroup, _
                                                                 StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                    ' Slot 317 and slot 320 below are built from the same arguments, as are 117
                    ' and 321. Each list therefore gets its own slots holding controls with the
                    ' same caption and ids.
                    Button_Definitions(317) = .BuildRangeControl(Pass2023.Enums._RangeType.NGroup, _
                                                                 StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                    Button_Definitions(117) = .BuildRangeControl(Pass2023.Enums._RangeType.NGroup, _
                                                                 StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                    Button_Definitions(118) = .BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, _
                                                                 StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                    Button_Definitions(329) = .BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, _
                                                                 StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                    Button_Definitions(330) = .BuildRangeControl(Pass2023.Enums._RangeType.Percent, _
                                                                 StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                    ' The second list text reuses s_Sec, s2, s3 and s4 and adds s5, giving five
                    ' parts joined by four separators.
                    s_Sec = StringTable.GetResourceString(920022)
                    s2 = StringTable.GetResourceString(920061)
                    s3 = StringTable.GetResourceString(920090)
                    s4 = StringTable.GetResourceString(920119)
                    Dim s5 As String = StringTable.GetResourceString(920148)

                    s_Sec = s_Sec & StringTable.GetResourceString(39637) & s2 & StringTable.GetResourceString(39637) & s3 & StringTable.GetResourceString(39637) & s4 & StringTable.GetResourceString(39637) & s5
                    Button_Definitions(323) = .BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, s_Sec, 325)

                    Button_Definitions(320) = .BuildRangeControl(Pass2023.Enums._RangeType.NGroup, _
                                                                 StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                    Button_Definitions(321) = .BuildRangeControl(Pass2023.Enums._RangeType.NGroup, _
                                                                 StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    ' Its counterpart in slot 118 passes 3283, but this ratio control passes 3285.
                    ' In the same way, slot 328 passes 3287 where slot 330 passes 3289.
                    Button_Definitions(322) = .BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, _
                                                                 StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                    Button_Definitions(328) = .BuildRangeControl(Pass2023.Enums._RangeType.Percent, _
                                                                 StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                    Button_Definitions(50) = .AddSectionTitle(StringTable.GetResourceString(824698))
                    Button_Definitions(67) = .AddSubTitle(StringTable.GetResourceString(1134347))


                    Button_Definitions(36) = .BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet)
                    Button_Definitions(37) = .BuildListControl(Pass2023.Enums._ButtonType.ListBox2, _
                                                               StringTable.GetResourceString(1134424), 0, 3397, 4597, StringTable.GetResourceString(1134457), 270)

                    Button_Definitions(5) = .BuildControl(Pass2023.Enums._ButtonType.ComboBox2, _
                                                          StringTable.GetResourceString(1134468), StringTable.GetResourceString(1134511))

                    Button_Definitions(8) = .BuildVariableControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1134566), StringTable.GetResourceString(322374), 4599, 0, 0, 0)

                    Button_Definitions(68) = .AddSubTitle(StringTable.GetResourceString(1134631))

                    Button_Definitions(4) = .BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1134720), 0, 3398, 4596, StringTable.GetResourceString(1134765), 185)

                    Button_Definitions(6) = .BuildRangeControl(Pass2023.Enums._RangeType.Diff_Small_NE0, _
                                                               StringTable.GetResourceString(1134776), StringTable.GetResourceString(89543), 1478, 4595)

                    Button_Definitions(7) = .BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0_NE1, _
                                                               StringTable.GetResourceString(989141), StringTable.GetResourceString(9731), 1478, 4594)

                    ' A further AddPanel call, with no third argument, follows the first panel's
                    ' controls. The section title and check boxes after it are built after this
                    ' call.
                    .AddPanel(120, 60)

                    Button_Definitions(35) = .AddSectionTitle(StringTable.GetResourceString(845779))


                    Button_Definitions(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                    Button_Definitions(28) = .AddNumberedCheckBox(46)

                    ' The divider is the only definition built between this EndUpdate and the
                    ' BeginUpdate after it. Moving calls across this pair changes which builder
                    ' calls fall inside it.
                    .EndUpdate()

                    Button_Definitions(46) = .AddDivider()

                    .BeginUpdate()

                    ' ParseFieldValues gets the whole array and the builder, so it can write into
                    ' any slot. Slots 10, 90, 342, 47 and 38 are assigned right after it and hold
                    ' these values, not anything the call put there.
                    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Button_Definitions, vb)

                    Button_Definitions(10) = .AddFirstCheckBox()
                    Button_Definitions(90) = .AddThirdCheckBox()
                    Button_Definitions(342) = .AddExtraCheckBox()
                    Button_Definitions(47) = .AddSecondCheckBox()
                    Button_Definitions(38) = .AddSpace()  ' SPACE

                End With

                With vb

                    ' These list items pass 2331, and the list options further down pass 2332 with
                    ' otherwise the same 5, 3361 and zero arguments. Their captions match each
                    ' other; for example, 841709 is the caption of both slot 20 and slot 21.
                    Button_Definitions(20) = .AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)


                    Button_Definitions(308) = .AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                    Button_Definitions(22) = .AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, 0, 0, 0)
                    Button_Definitions(44) = .AddListItem(StringTable.GetResourceString(1134827), 5, 3361, 2331, 0, 0, 0)
                    Button_Definitions(45) = .AddListItem(StringTable.GetResourceString(940344), 5, 3361, 2331, 0, 0, 0)
                    ' This is the only list item that passes 3 instead of 5 as its second
                    ' argument.
                    Button_Definitions(345) = .AddListItem(StringTable.GetResourceString(900033), 3, 3361, 2331, 0, 0, 0)

                    Button_Definitions(145) = .AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                    Button_Definitions(331) = .AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                    Button_Definitions(39) = .AddSectionTitle(StringTable.GetResourceString(846160))

                    Button_Definitions(13) = .BuildControl(Pass2023.Enums._ButtonType.TextBox2, _
                                                           StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                    ' Only CaptionId15 and CaptionId16 are set, to 65 and 66, before the writer is
                    ' handed to AddPlainButtons.
                    Dim c_Options As PanelBuilder.PassSectionWriter
                    c_Options.CaptionId15 = 65
                    c_Options.CaptionId16 = 66

                    ' AddPlainButtons also gets the array and the builder. It runs between the
                    ' text box in slot 13 and the next AddPanel, so whatever it adds to vb lands
                    ' at that point in the call order.
                    PanelBuilder.AddPlainButtons(3394, c_Options, Button_Definitions, vb, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                    ' A third AddPanel comes before the list header and the options that mirror
                    ' the list items above.
                    .AddPanel(117, 60)
                    Button_Definitions(18) = .AddListHeader()

                    Button_Definitions(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                    Button_Definitions(310) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                    Button_Definitions(341) = .AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, 0, 0, 0)
                    Button_Definitions(343) = .AddListOption(StringTable.GetResourceString(1134827), 5, 3361, 2332, 0, 0, 0)
                    Button_Definitions(344) = .AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)

                    ' Caption 846694 used here is also the caption of hidden combo box 338.
                    Button_Definitions(339) = .AddListOption(StringTable.GetResourceString(846694), 5, 3361, 2332, 0, 0, 0)
                    Button_Definitions(340) = .AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                    Button_Definitions(19) = .AddSectionTitle(StringTable.GetResourceString(846438))
                End With

                ' SaveCursor and SetSize run after both With blocks and before the hidden
                ' controls, which are built directly on vb rather than inside a With.
                vb.SaveCursor()

                With vb
                    .SetSize(70, 140)

                End With

                ' Each hidden combo box passes 1132 as its last argument, and most reuse a caption
                ' id from earlier in this Case. For example, 1054164 is also the caption of list
                ' item 22 and option 341.
                Button_Definitions(51) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 3395, 1132)
                Button_Definitions(335) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1134827), StringTable.GetResourceString(1134844), 3396, 1132)
                Button_Definitions(336) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                ' The captions 842014, 842021 and 842028 here match the group and ratio range
                ' controls beside the allocation lists, paired with their own resource and control
                ' ids.
                Button_Definitions(41) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                Button_Definitions(42) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                Button_Definitions(337) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                Button_Definitions(338) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                Button_Definitions(56) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                Button_Definitions(43) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1134859), StringTable.GetResourceString(1134874), 3393, 1132)
                ' Slot 58 reuses caption 841709 from range control 2, and slot 56 reuses 841731
                ' from range control 3. Both take a different second resource id from those range
                ' controls.
                Button_Definitions(58) = vb.BuildHiddenControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

        End Select
    End Sub

End Module
