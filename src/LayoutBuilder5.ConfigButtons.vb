' Builds one panel layout: a link plus a set of ComboBox2 buttons, chosen by two indexes, and
' stores the string returned by each add call in a fixed slot of the caller's btnCfg array.
' indexCfg picks one of eight layouts (0 to 7), and inside several of them indexMtd adds further
' buttons. Each layout starts the same way: the link goes into slot 19, then SaveCursor and
' SetSize run, then the buttons are added. Most layouts then call RestoreCursor and SetPosition
' before adding a second group. An indexCfg or indexMtd value with no matching Case adds nothing
' for that Select, and any slot a layout doesn't assign keeps whatever value the caller left in
' it.
Imports Pass2023

Partial Module LayoutBuilder5
    ''' <summary> Render Config Method Reactions. </summary>
    ''' <param name="indexCfg">    Index of config. </param>
    ''' <param name="indexMtd">    Index of method. </param>
    ''' <param name="btnCfg">      The button config array. </param>
    ''' <param name="ButtonClass"> The Button class. </param>
    Public Sub BuildButtonLayout2(ByVal indexCfg As Integer, ByVal indexMtd As Integer, ByRef btnCfg() As String, ByRef ButtonClass As PanelBuilder.PanelContext)
        ' btnCfg needs an upper bound of at least 191, because indexCfg 1 with indexMtd 11 writes
        ' slot 191. A shorter array throws IndexOutOfRangeException at the first write past its
        ' end, and by then the earlier link and buttons have already been added to the context.
        ' The method never reassigns either ByRef parameter; it only writes array elements and
        ' calls the context through With blocks.
        Select Case indexCfg
            ' Layout 0 adds 17 base buttons: nine before RestoreCursor (slots 150 to 154, 166 and
            ' 155 to 157) and eight after it (slots 158 to 165). indexMtd 1 to 7 then adds one
            ' more button in slot 168.
            Case 0
                With ButtonClass
                    ' Every layout begins with this same link, built from resource 846438 and
                    ' stored in slot 19.
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    ' SaveCursor always comes right before SetSize. Layouts 0 to 4 pass 155 as the
                    ' first SetSize argument, while layouts 5, 6 and 7 pass 150, 160 and 167.
                    .SaveCursor()
                    .SetSize(155, 140)
                    ' Every layout fills slot 150 using label resource 846552. The second resource
                    ' and the numeric argument change by layout: 2145 here and in layouts 6 and 7,
                    ' 2146 in layout 1, 4129 in layout 2, 942 in layout 3 and 4180 in layouts 4
                    ' and 5.
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 2145, 1132)
                    ' Slots 151 and 152 hold the same two entries in all eight layouts.
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    ' Layouts 0 to 5 share this entry for slot 153 (argument 147). Layouts 6 and 7
                    ' use 1224534 and 4200 instead.
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
                    ' Layouts 0 to 3 share this slot 154 entry. Layout 4 uses its own entry,
                    ' layout 5 leaves slot 154 unset, and layouts 6 and 7 use argument 4201.
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192803), StringTable.GetResourceString(1129863), 2651, 1132)

                    ' Slot 166 is added before slot 155, so slot numbers don't give the order in
                    ' which buttons reach the context. Only the order of these calls does.
                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192329), StringTable.GetResourceString(1223169), 2639, 1132)
                    ' Slots 155 to 165 pass the arguments 2640 to 2650 in sequence. Layout 6
                    ' repeats these exact eleven entries. Layout 3 keeps the same second resources
                    ' and arguments but uses its own label resources.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223178), StringTable.GetResourceString(1223217), 2640, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223226), StringTable.GetResourceString(1223253), 2641, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223258), StringTable.GetResourceString(1223285), 2642, 1132)
                    ' Once RestoreCursor and SetPosition(365, 92, 140) have run, the calls below
                    ' add the second group, slots 158 to 165. Layout 3 uses the same SetPosition
                    ' arguments.
                    .RestoreCursor()
                    .SetPosition(365, 92, 140)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223290), StringTable.GetResourceString(1223317), 2643, 1132)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223322), StringTable.GetResourceString(1223349), 2644, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223354), StringTable.GetResourceString(1223381), 2645, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223386), StringTable.GetResourceString(1223413), 2646, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223418), StringTable.GetResourceString(1223445), 2647, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223450), StringTable.GetResourceString(1223477), 2648, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223482), StringTable.GetResourceString(1223509), 2649, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223514), StringTable.GetResourceString(1223541), 2650, 1132)



                    ' An indexMtd of 0, or any value outside 1 to 7, adds nothing, and slot 168
                    ' keeps its earlier value. Each value from 1 to 7 writes slot 168 with exactly
                    ' one entry. For example, indexMtd 7 writes 943723/1157486 with argument 4147,
                    ' the same entry layout 3 uses for indexMtd 1.
                    Select Case indexMtd
                        Case 0
                        Case 1
                            ' Layout 6 writes this same entry (937085, 1147708, 4072), but into
                            ' slot 149.
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937085), StringTable.GetResourceString(1147708), 4072, 1132)
                        Case 2
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(1073082), 4075, 1132)
                        Case 3
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(934952), StringTable.GetResourceString(1221074), 4077, 1132)
                        Case 4
                            ' Layout 1 with indexMtd 3 also uses resources 1223546/1220317, but
                            ' puts them in slot 171 with argument 4109 instead of 4079.
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223546), StringTable.GetResourceString(1220317), 4079, 1132)
                        Case 5
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 4082, 1132)
                        Case 6
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223553), StringTable.GetResourceString(1221172), 4085, 1132)
                        Case 7
                            ' Argument 4147 appears again in layout 3. That layout uses argument
                            ' 4173 with the same resources for indexMtd 2.
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943723), StringTable.GetResourceString(1157486), 4147, 1132)
                    End Select

                End With

            ' Layout 1 puts ten buttons before RestoreCursor (slots 150 to 154, 166 and 155 to
            ' 158) and seven after it (slots 159 to 165). indexMtd then fills slots 169 to 171,
            ' 190 or 191.
            Case 1
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(155, 140)
                    ' This layout passes 2146 where layouts 0, 6 and 7 pass 2145 for slot 150.
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 2146, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192803), StringTable.GetResourceString(1129863), 2651, 1132)

                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192329), StringTable.GetResourceString(1223169), 2639, 1132)
                    ' Slots 155 to 165 pass the arguments 4090 to 4100 in sequence. Layout 7
                    ' reuses these eleven entries but adds all of them after its SetPosition.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223562), StringTable.GetResourceString(1223589), 4090, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223598), StringTable.GetResourceString(1223613), 4091, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223618), StringTable.GetResourceString(1223633), 4092, 1132)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223638), StringTable.GetResourceString(1223653), 4093, 1132)
                    ' SetPosition here passes 65 as its second argument, compared with 92 in
                    ' layout 0, whose second group begins one slot earlier at 158.
                    .RestoreCursor()
                    .SetPosition(365, 65, 140)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223658), StringTable.GetResourceString(1223673), 4094, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223678), StringTable.GetResourceString(1223693), 4095, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223698), StringTable.GetResourceString(1223713), 4096, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223718), StringTable.GetResourceString(1223733), 4097, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223738), StringTable.GetResourceString(1223753), 4098, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223758), StringTable.GetResourceString(1223773), 4099, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223778), StringTable.GetResourceString(1223793), 4100, 1132)

                    ' Every value from 0 to 11 writes slot 169: resource 903577 with argument 4101
                    ' for 0 to 7, and 886937 with argument 4121 for 8 to 11. A value outside 0 to
                    ' 11 writes nothing, not even slot 169. The extras differ by value. For
                    ' example, indexMtd 6 adds slots 169, 170 (4112) and 171 (4113), but indexMtd
                    ' 5 adds only slots 169 and 171, so slot 170 keeps its earlier value.
                    Select Case indexMtd
                        Case 0
                            ' indexMtd 0 adds only the slot 169 button that every value from 1 to
                            ' 7 also adds.
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                        Case 1
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(170) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(922799), StringTable.GetResourceString(922808), 4104, 1132)
                        Case 2
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(170) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921659), StringTable.GetResourceString(921681), 4107, 1132)
                        Case 3
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(170) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223798), StringTable.GetResourceString(1220191), 4108, 1132)
                            ' Argument 4109 also appears under indexMtd 7 (and indexMtd 11 for
                            ' slot 191), paired with different resources (920652/921089).
                            btnCfg(171) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223546), StringTable.GetResourceString(1220317), 4109, 1132)
                        Case 4
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(170) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 4110, 1132)
                        Case 5
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            ' Slot 171 takes the same entry here (1073290, 922648, 4113) as under
                            ' indexMtd 6. The resources also match layout 0's indexMtd 5 entry,
                            ' which uses argument 4082.
                            btnCfg(171) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 4113, 1132)
                        Case 6
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(170) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 4112, 1132)
                            btnCfg(171) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 4113, 1132)
                        Case 7
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4101, 1132)
                            btnCfg(171) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920652), StringTable.GetResourceString(921089), 4109, 1132)
                        Case 8
                            ' Values 8 to 11 mirror values 0, 1, 2 and 7, with two changes: slot
                            ' 169 takes 886937/276833/4121, and the extra button goes to slot 190
                            ' or 191 instead of 170 or 171.
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 4121, 1132)
                        Case 9
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 4121, 1132)
                            ' Slot 190 receives the same entry that indexMtd 1 writes to slot 170
                            ' (922799, 922808, 4104).
                            btnCfg(190) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(922799), StringTable.GetResourceString(922808), 4104, 1132)
                        Case 10
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 4121, 1132)
                            ' Slot 190 receives the same entry that indexMtd 2 writes to slot 170
                            ' (argument 4107).
                            btnCfg(190) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921659), StringTable.GetResourceString(921681), 4107, 1132)
                        Case 11
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 4121, 1132)
                            ' Slot 191 receives the same entry that indexMtd 7 writes to slot 171
                            ' (920652, 921089, 4109).
                            btnCfg(191) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920652), StringTable.GetResourceString(921089), 4109, 1132)
                    End Select
                End With

            ' Layout 2 never writes slot 155. It adds eight buttons before RestoreCursor (slots
            ' 150 to 154, 166 and 156 to 158) and seven after (slots 159 to 165), using its own
            ' resources and the arguments 4129 and 4131 to 4140.
            Case 2
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(155, 140)
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1223805), 4129, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192803), StringTable.GetResourceString(1129863), 2651, 1132)

                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192329), StringTable.GetResourceString(1223169), 2639, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223818), StringTable.GetResourceString(1223829), 4131, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223836), StringTable.GetResourceString(1223847), 4132, 1132)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223854), StringTable.GetResourceString(1223865), 4133, 1132)
                    .RestoreCursor()
                    ' This second group starts at slot 159, and SetPosition passes 52 as its
                    ' second argument.
                    .SetPosition(365, 52, 140)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223872), StringTable.GetResourceString(1223883), 4134, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223890), StringTable.GetResourceString(1223901), 4135, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223908), StringTable.GetResourceString(1223919), 4136, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223926), StringTable.GetResourceString(1223937), 4137, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223944), StringTable.GetResourceString(1223955), 4138, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223962), StringTable.GetResourceString(1223973), 4139, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223980), StringTable.GetResourceString(1223991), 4140, 1132)
                    ' For indexMtd 0 to 3, slot 169 is written with argument 4130. For 1 to 3,
                    ' slot 168 is added first, using identical resources but the arguments 4143,
                    ' 4144 and 4145. For example, indexMtd 2 adds slot 168 with 4144 and then slot
                    ' 169. Any other value adds neither button.
                    Select Case indexMtd
                        Case 0
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223998), StringTable.GetResourceString(1186781), 4130, 1132)
                        Case 1
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(983008), StringTable.GetResourceString(1221300), 4143, 1132)
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223998), StringTable.GetResourceString(1186781), 4130, 1132)
                        Case 2
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(983008), StringTable.GetResourceString(1221300), 4144, 1132)
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223998), StringTable.GetResourceString(1186781), 4130, 1132)
                        Case 3
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(983008), StringTable.GetResourceString(1221300), 4145, 1132)
                            btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223998), StringTable.GetResourceString(1186781), 4130, 1132)
                    End Select
                End With

            ' Layout 3 matches layout 0 in slots, split point, SetPosition arguments, second
            ' resources and the arguments 2639 to 2651. It differs only in slot 150's argument
            ' (942), the label resources for slots 155 to 165 and its indexMtd branch.
            Case 3
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(155, 140)
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 942, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192803), StringTable.GetResourceString(1129863), 2651, 1132)

                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1192329), StringTable.GetResourceString(1223169), 2639, 1132)
                    ' This layout uses its own label resource for each of slots 155 to 165. The
                    ' second resource and argument of each slot match layout 0 at the same slot.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224007), StringTable.GetResourceString(1223217), 2640, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224048), StringTable.GetResourceString(1223253), 2641, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224077), StringTable.GetResourceString(1223285), 2642, 1132)
                    .RestoreCursor()
                    .SetPosition(365, 92, 140)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224106), StringTable.GetResourceString(1223317), 2643, 1132)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224135), StringTable.GetResourceString(1223349), 2644, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224164), StringTable.GetResourceString(1223381), 2645, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224193), StringTable.GetResourceString(1223413), 2646, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224222), StringTable.GetResourceString(1223445), 2647, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224251), StringTable.GetResourceString(1223477), 2648, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224280), StringTable.GetResourceString(1223509), 2649, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224309), StringTable.GetResourceString(1223541), 2650, 1132)

                    ' indexMtd 1 and 2 both write slot 168 from resources 943723/1157486 and
                    ' differ only in the argument, 4147 or 4173. Any other value leaves slot 168
                    ' alone.
                    Select Case indexMtd
                        Case 0
                        Case 1
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943723), StringTable.GetResourceString(1157486), 4147, 1132)
                        Case 2
                            btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943723), StringTable.GetResourceString(1157486), 4173, 1132)
                    End Select
                End With

            ' Layout 4 has no RestoreCursor or SetPosition, so all six buttons (slots 150 to 155)
            ' follow SetSize in one run. It has no Select on indexMtd, so that argument has no
            ' effect here.
            Case 4
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(155, 140)
                    ' Layout 5 also uses argument 4180 for slot 150, but with second resource
                    ' 1188807.
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1224338), 4180, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)

                    ' Slot 154 uses argument 4178 here, unlike the 2651 shared by layouts 0 to 3.
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224353), StringTable.GetResourceString(1224402), 4178, 1132)

                    ' Layout 5's slot 155 uses the same second resource and argument (1188872,
                    ' 4179) with a different label resource.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224407), StringTable.GetResourceString(1188872), 4179, 1132)

                End With

            ' Layout 5 calls SetSize with 150 and adds slots 150 to 153 and 155 to 158 in one run,
            ' with no second group. indexMtd has no effect here.
            Case 5
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(150, 140)
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1188807), 4180, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)

                    ' Slot 154 is skipped, so it keeps its earlier value, unlike layout 4.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224446), StringTable.GetResourceString(1188872), 4179, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842078), StringTable.GetResourceString(247317), 4185, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1222062), StringTable.GetResourceString(1224485), 4186, 1132)

                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224490), StringTable.GetResourceString(1224529), 4187, 1132)

                End With

            ' Layout 6 adds slots 150 to 154, 166, 168 and 169 before RestoreCursor, then the same
            ' eleven slot 155 to 165 entries as layout 0. indexMtd 1 or 2 writes slot 149, but
            ' each at a different point in the sequence.
            Case 6
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(160, 140)
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 2145, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    ' Layouts 6 and 7 share this slot 153 entry (argument 4200), which replaces
                    ' the one used by layouts 0 to 5.
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224534), StringTable.GetResourceString(276833), 4200, 1132)
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224583), StringTable.GetResourceString(1047082), 4201, 1132)

                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224634), StringTable.GetResourceString(1224679), 4202, 1132)

                    ' In this layout slots 168 and 169 are always written (arguments 4198 and
                    ' 4199), unlike layouts 0 to 3, where indexMtd decides them.
                    btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1193220), StringTable.GetResourceString(178762), 4198, 1132)
                    btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 4199, 1132)


                    ' indexMtd 2 adds slot 149 here, right after slot 169 and before
                    ' RestoreCursor. indexMtd 1 adds slot 149 only in the later Select, after slot
                    ' 165. Any other value adds no slot 149 button.
                    Select Case indexMtd
                        Case 0
                        Case 2
                            btnCfg(149) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910387), StringTable.GetResourceString(1147708), 4072, 1132)
                    End Select

                    ' The second group follows SetPosition(365, 125, 140). These are the same
                    ' arguments as layout 0, except 125 instead of 92.
                    .RestoreCursor()
                    .SetPosition(365, 125, 140)
                    ' Slots 155 to 165 below repeat layout 0's entries exactly, with the arguments
                    ' 2640 to 2650.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223178), StringTable.GetResourceString(1223217), 2640, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223226), StringTable.GetResourceString(1223253), 2641, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223258), StringTable.GetResourceString(1223285), 2642, 1132)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223290), StringTable.GetResourceString(1223317), 2643, 1132)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223322), StringTable.GetResourceString(1223349), 2644, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223354), StringTable.GetResourceString(1223381), 2645, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223386), StringTable.GetResourceString(1223413), 2646, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223418), StringTable.GetResourceString(1223445), 2647, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223450), StringTable.GetResourceString(1223477), 2648, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223482), StringTable.GetResourceString(1223509), 2649, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223514), StringTable.GetResourceString(1223541), 2650, 1132)

                    ' For indexMtd 1, slot 149 is the last button added, after slot 165. It uses
                    ' the same entry (937085, 1147708, 4072) that layout 0 writes to slot 168 for
                    ' indexMtd 1. Since each Select matches at most one value, slot 149 is written
                    ' at most once per call.
                    Select Case indexMtd
                        Case 0
                        Case 1
                            btnCfg(149) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937085), StringTable.GetResourceString(1147708), 4072, 1132)
                    End Select
                End With

            ' Layout 7 calls SetSize with 167. Before RestoreCursor it adds slots 150 to 154, 166,
            ' 168, 183, 148 and 169, plus slot 149 for indexMtd 2, then adds layout 1's eleven
            ' slot 155 to 165 entries after SetPosition(385, 100, 140).
            Case 7
                With ButtonClass
                    btnCfg(19) = .AddLink(StringTable.GetResourceString(846438))
                    .SaveCursor()
                    .SetSize(167, 140)
                    btnCfg(150) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 2145, 1132)
                    btnCfg(151) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                    btnCfg(152) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                    btnCfg(153) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224534), StringTable.GetResourceString(276833), 4200, 1132)
                    btnCfg(154) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224583), StringTable.GetResourceString(1047082), 4201, 1132)

                    btnCfg(166) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1224634), StringTable.GetResourceString(1224679), 4202, 1132)
                    ' Slot 168 keeps layout 6's argument 4198 and second resource, but uses label
                    ' resource 1124094.
                    btnCfg(168) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124094), StringTable.GetResourceString(178762), 4198, 1132)
                    ' This layout is the only one that writes slots 183 and 148, with arguments
                    ' 4207 and 4206.
                    btnCfg(183) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048161), StringTable.GetResourceString(205269), 4207, 1132)

                    btnCfg(148) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901839), StringTable.GetResourceString(921204), 4206, 1132)
                    btnCfg(169) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 4199, 1132)

                    Select Case indexMtd
                        Case 0
                        Case 2
                            ' This pairs resources 922799/922808, which layout 1 uses with
                            ' argument 4104, with argument 4072, and stores the result in slot
                            ' 149.
                            btnCfg(149) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(922799), StringTable.GetResourceString(922808), 4072, 1132)
                    End Select


                    .RestoreCursor()
                    ' This is the only layout whose SetPosition starts with 385 instead of 365.
                    .SetPosition(385, 100, 140)
                    ' These entries match layout 1's slots 155 to 165 (arguments 4090 to 4100).
                    ' Layout 1 adds slots 155 to 158 before its RestoreCursor, but here all eleven
                    ' come after SetPosition.
                    btnCfg(155) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223562), StringTable.GetResourceString(1223589), 4090, 1132)
                    btnCfg(156) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223598), StringTable.GetResourceString(1223613), 4091, 1132)
                    btnCfg(157) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223618), StringTable.GetResourceString(1223633), 4092, 1132)
                    btnCfg(158) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223638), StringTable.GetResourceString(1223653), 4093, 1132)
                    btnCfg(159) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223658), StringTable.GetResourceString(1223673), 4094, 1132)
                    btnCfg(160) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223678), StringTable.GetResourceString(1223693), 4095, 1132)
                    btnCfg(161) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223698), StringTable.GetResourceString(1223713), 4096, 1132)
                    btnCfg(162) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223718), StringTable.GetResourceString(1223733), 4097, 1132)
                    btnCfg(163) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223738), StringTable.GetResourceString(1223753), 4098, 1132)
                    btnCfg(164) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223758), StringTable.GetResourceString(1223773), 4099, 1132)
                    btnCfg(165) = .AddButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1223778), StringTable.GetResourceString(1223793), 4100, 1132)


                    Select Case indexMtd
                        Case 0
                        Case 1
                    End Select

                End With

        End Select

    End Sub

End Module
