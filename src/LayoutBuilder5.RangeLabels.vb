' Fills string arrays of panel item definitions, one fixed slot per item, and picks which items to
' build from an integer option. BuildRangeLabels, AddPrimaryLabels and AddSecondaryLabels write
' into a caller-owned pORList using the builder methods of the passed PanelContext, with captions
' taken from StringTable by resource number. BuildTooltipLines instead reallocates the array
' itself, fills it with GetMessage texts chosen by header, mode and option, and then passes it to
' FillOptionLabels. Option Strict Off permits late binding and implicit narrowing conversions
' here, while Option Explicit On still requires every local to be declared.
Option Strict Off
Option Explicit On

Imports Pass2023

Partial Module LayoutBuilder5
    ''' <summary>
    ''' The caller must size pORList before calling: every option writes slots 91 to 97, option 16
    ''' writes 132, and options 20 to 24, 27 and 28 write 190, so a shorter array raises
    ''' IndexOutOfRangeException at that write.
    ''' </summary>
    Public Sub BuildRangeLabels(pOption As Integer, ByRef pORList() As String, ByRef pthis As PanelBuilder.PanelContext)
        Dim placeholderText As String

        ' The one placeholder string is fetched once and reused for all seven placeholder slots.
        placeholderText = StringTable.GetResourceString(1194637)

        pORList(91) = pthis.BuildPlaceholder(placeholderText)
        pORList(92) = pthis.BuildPlaceholder(placeholderText)
        pORList(93) = pthis.BuildPlaceholder(placeholderText)
        pORList(94) = pthis.BuildPlaceholder(placeholderText)
        pORList(95) = pthis.BuildPlaceholder(placeholderText)
        pORList(97) = pthis.BuildPlaceholder(placeholderText)
        pORList(96) = pthis.BuildPlaceholder(placeholderText)


        ' Any option not listed here, including negatives and values above 29, matches no case and
        ' leaves slot 130 onward exactly as the caller passed them in.
        Select Case pOption
            Case 0
                'null used to clear action panel

            Case 1

                ' Options with a single range item touch only slot 130, so slot 131 keeps whatever
                ' an earlier call stored there unless the caller clears it first.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(955285), StringTable.GetResourceString(984606), 493, 5505, "", 270, 0, 194)
            Case 2
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(955588), StringTable.GetResourceString(89529), 493, 5510, "", 270, 0, 175)
            Case 3
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(869616), StringTable.GetResourceString(906942), 493, 5513, "", 270, 0, 168)
            Case 4
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(906886), StringTable.GetResourceString(990352), 493, 5515, "", 270, 0, 153)
            Case 5
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(869873), StringTable.GetResourceString(911985), 493, 5519, "", 270, 0, 211)
            Case 6
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(955645), StringTable.GetResourceString(990352), 493, 5521, "", 270, 0, 190)
            Case 7
                ' From here on most options build a pair of items, slot 130 and slot 131, that
                ' share the same resource-number argument and the same last argument, 220 in this
                ' case.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(1194682), StringTable.GetResourceString(89529), 867, 5523, "", 270, 0, 220)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.PDiff_Neg_DeltaU, StringTable.GetResourceString(1194751), StringTable.GetResourceString(319966), 868, 5523, "", 270, 0, 220)
            Case 8
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1194820), StringTable.GetResourceString(990352), 869, 5525, "", 270, 0, 192)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(1194879), StringTable.GetResourceString(320342), 870, 5525, "", 270, 0, 192)
            Case 9
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1194938), StringTable.GetResourceString(990352), 869, 5526, "", 270, 0, 232)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1_ORL, StringTable.GetResourceString(1195009), StringTable.GetResourceString(320351), 870, 5526, "", 270, 0, 232)
            Case 10
                ' Options 10 and 11 build the same two range types but in swapped slots: option 10
                ' puts Diff_Pos in 130, while option 11 puts Diff_Neg in 130.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Diff_Pos, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 5533, "", 270, 0, 184)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Diff_Neg, StringTable.GetResourceString(846955), StringTable.GetResourceString(328500), 162, 5532, "", 270, 0, 184)
            Case 11
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Diff_Neg, StringTable.GetResourceString(921400), StringTable.GetResourceString(328500), 162, 5536, "", 270, 0, 160)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Diff_Pos, StringTable.GetResourceString(921400), StringTable.GetResourceString(21503), 162, 5535, "", 270, 0, 160)


            Case 12
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.GT0, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 867, 5537, "", 270, 0, 190)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.LT0_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(315581), 868, 5537, "", 270, 0, 190)
            Case 13

                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1195080), StringTable.GetResourceString(21503), 973, 5538, "", 270, 0, 153)
            Case 14
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1195123), StringTable.GetResourceString(990352), 162, 5549, "", 270, 0, 206)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1195190), StringTable.GetResourceString(911985), 162, 5548, "", 270, 0, 206)

            Case 15
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1195257), StringTable.GetResourceString(911985), 162, 5550, "", 270, 0, 186)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1195316), StringTable.GetResourceString(990352), 162, 5551, "", 270, 0, 186)
            Case 16
                ' Option 16 is the only one that also builds a list item, stored in slot 132,
                ' alongside its range pair.
                pORList(132) = pthis.BuildListItem(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1119949), 0, 3547, 4605, StringTable.GetResourceString(1194541), 310, 0, 190)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(918006), StringTable.GetResourceString(990352), 960, 4606, "", 270, 0, 190)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 4607, "", 270, 0, 190)
            Case 17
                ' Option 17 passes exactly the same arguments as option 13.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1195080), StringTable.GetResourceString(21503), 973, 5538, "", 270, 0, 153)
            Case 18
                ' Options 18 and 19 repeat options 14 and 15, except that option 18 passes 205 as
                ' the last argument where option 14 passes 206.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1195123), StringTable.GetResourceString(990352), 162, 5549, "", 270, 0, 205)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1195190), StringTable.GetResourceString(911985), 162, 5548, "", 270, 0, 205)
            Case 19

                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1195257), StringTable.GetResourceString(911985), 162, 5550, "", 270, 0, 186)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1195316), StringTable.GetResourceString(990352), 162, 5551, "", 270, 0, 186)
            Case 20
                ' Options 20, 21, 23, 24, 27 and 28 put the Survival tool button in slot 190
                ' before their range items; option 22 builds only that button.
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(918006), StringTable.GetResourceString(990352), 867, 5546, "", 270, 0, 190)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(320342), 868, 5547, "", 270, 0, 190)
            Case 21
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.HR_GT1, StringTable.GetResourceString(889760), StringTable.GetResourceString(990352), 1802, 5565, "", 270, 0, 220)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.HR_LT1, StringTable.GetResourceString(889760), StringTable.GetResourceString(911985), 1803, 5564, "", 270, 0, 220)
            Case 22
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
            Case 23
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.HR_LT1, StringTable.GetResourceString(982661), StringTable.GetResourceString(911985), 1802, 5568, "", 270, 0, 198)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.HR_GT1, StringTable.GetResourceString(982661), StringTable.GetResourceString(990352), 1803, 5569, "", 270, 0, 198)
            Case 24
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.HR_No1, StringTable.GetResourceString(1195375), StringTable.GetResourceString(990352), 1802, 5571, "", 270, 0, 193)
            Case 25
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Prop01_VE, StringTable.GetResourceString(1195436), StringTable.GetResourceString(89543), 493, 5573, "", 270, 0, 235)
            Case 26
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Prop01_VE, StringTable.GetResourceString(1195515), StringTable.GetResourceString(869406), 493, 5577, "", 270, 0, 214)
            Case 27
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.HR_GT1, StringTable.GetResourceString(889760), StringTable.GetResourceString(990352), 1802, 5565, "", 270, 0, 220)
            Case 28
                pORList(190) = pthis.BuildToolButton(Enums._ToolButton.Survival)
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.HR_LT1, StringTable.GetResourceString(982661), StringTable.GetResourceString(911985), 1802, 5581, "", 270, 0, 200)

            Case 29
                ' Option 29 repeats option 10 item for item, except that both calls pass 0 as the
                ' last argument instead of 184.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Diff_Pos, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 5533, "", 270, 0, 0)
                pORList(131) = pthis.BuildRangeItem(Enums._RangeType.Diff_Neg, StringTable.GetResourceString(846955), StringTable.GetResourceString(328500), 162, 5532, "", 270, 0, 0)


        End Select


    End Sub

    ''' <summary>
    ''' Only option 0 builds anything beyond the placeholder; ThisVariable is accepted but not read
    ''' in this method.
    ''' </summary>
    Public Sub AddPrimaryLabels(pOption As Integer,
                                        ThisUpDownItemsNum As Integer,
                                        ByRef ThisVariable As String,
                                        ByRef ThisOptSheetListingName As String,
                                        ByRef pORList() As String,
                                        ByRef pthis As PanelBuilder.PanelContext)

        Dim placeholderText As String

        placeholderText = StringTable.GetResourceString(1194637)

        ' Only slot 91 gets the placeholder here, not 91 to 97 as in BuildRangeLabels, so the
        ' array needs at least 131 elements.
        pORList(91) = pthis.BuildPlaceholder(placeholderText)

        Dim listingtext1 As String
        Dim listingtext2 As String
        Select Case pOption
            Case 0


                ' The two listing texts are joined with a third resource string between them into
                ' a single argument for the right-column list item below.
                listingtext1 = StringTable.GetResourceString(1195586)
                listingtext2 = StringTable.GetResourceString(1195730)

                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(1188729), StringTable.GetResourceString(937544), 1441, 5606, "", 270, 0, 0)
                'middle column

                pORList(94) = pthis.BuildCaption(StringTable.GetResourceString(1195872))

                ' Both list items here receive ThisUpDownItemsNum minus 10 as the last argument;
                ' for example, 200 becomes 190, whereas AddSecondaryLabels passes the count
                ' unchanged.
                pORList(44) = pthis.BuildListItem(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1195897), 0, 4176, 5610, ThisOptSheetListingName, 225, 0, ThisUpDownItemsNum - 10)

                'Rt column
                pORList(26) = pthis.BuildListItem(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1188557), 0, 4164, 5596, listingtext1 & StringTable.GetResourceString(1031096) & listingtext2, 150, 0, ThisUpDownItemsNum - 10)

        End Select

    End Sub
    ''' <summary>
    ''' Mirrors AddPrimaryLabels for option 0 but uses different items and slots, and here
    ''' ThisVariable is passed on as the selected text of the slot 4 list.
    ''' </summary>
    Public Sub AddSecondaryLabels(pOption As Integer,
                     ThisUpDownItemsNum As Integer,
                     ByRef ThisVariable As String,
                     ByRef ThisOptSheetListingName As String,
                     ByRef pORList() As String,
                     ByRef pthis As PanelBuilder.PanelContext)

        Dim placeholderText As String = StringTable.GetResourceString(1194637)
        pORList(91) = pthis.BuildPlaceholder(placeholderText)

        Select Case pOption
            Case 0

                ' Only the first five arguments are supplied, so the remaining parameters take
                ' whatever BuildRangeItem declares for them.
                pORList(130) = pthis.BuildRangeItem(Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(1195928), StringTable.GetResourceString(89529), 4172, 5606)


                pORList(4) = pthis.BuildListItem(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842078), 0, 4174, 5608, ThisVariable, 245, 0, ThisUpDownItemsNum)
                ' The combo item is built between EndUpdate and BeginUpdate, so the context is
                ' left in the begun state afterwards; keep this order if calls are added or moved.
                pthis.EndUpdate() 'when activated the right panel is before listing is set
                ' The combo receives ThisUpDownItemsNum plus 284, so a count of 200 yields 484.
                pORList(3) = pthis.BuildComboItem(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(71756), StringTable.GetResourceString(2696), 4175, 5609, "", 100, ThisUpDownItemsNum + 284, 3)
                pthis.BeginUpdate()

                ' Slot 44 is written in both this method and AddPrimaryLabels with the same
                ' resource number and listing name, but with width 280 and an unreduced count
                ' here.
                pORList(44) = pthis.BuildListItem(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1195897), 0, 4176, 5610, ThisOptSheetListingName, 280, 0, ThisUpDownItemsNum)

        End Select

    End Sub




    ''' <summary>
    ''' Because pORList is ByRef, the ReDim below swaps the caller's array for a new one, discarding
    ''' all earlier contents, and pUpperBound reports the new bound back to the caller.
    ''' </summary>
    Public Sub BuildTooltipLines(ByVal pHeaderIndex As Integer, ByVal pMode As Integer, ByVal pFirstMode As Integer, ByVal pSecondMode As Integer, ByVal pFirstOption As Integer, ByVal pSecondOption As Integer, ByVal pFillOption As Integer, ByRef pUpperBound As Integer, ByRef pORList() As String)

        ' An upper bound of 25 gives 26 elements, indices 0 to 25, and every element starts as
        ' Nothing until it is assigned.
        pUpperBound = 25

        ReDim pORList(pUpperBound)
        pORList(0) = GetMessage(0)
        ' Header indices 0 to 5 map to messages 90 to 95; for example, index 3 stores
        ' GetMessage(93). Any other index leaves slot 1 as Nothing.
        Select Case pHeaderIndex

            Case 0
                pORList(1) = GetMessage(90)
            Case 1
                pORList(1) = GetMessage(91)
            Case 2
                pORList(1) = GetMessage(92)
            Case 3
                pORList(1) = GetMessage(93)
            Case 4
                pORList(1) = GetMessage(94)
            Case 5
                pORList(1) = GetMessage(95)
        End Select

        ' The case expressions are the parameters pFirstMode and pSecondMode, compared in order,
        ' so if both equal pMode only the first branch runs, and if neither does, only slots 0 and
        ' 1 are filled before FillOptionLabels.
        Select Case pMode
            Case pFirstMode
                pORList(6) = GetMessage(200)
                ' First option 1 matches a case but writes nothing, so only slots 0, 1 and 6 are
                ' set for it; options 0 and 3 produce the same lines.
                Select Case pFirstOption
                    Case 0
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                    Case 1
                    ' Option 2 places message 304 in slot 9, which moves message 302 down to slot
                    ' 10.
                    Case 2
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(304)
                        pORList(10) = GetMessage(302)
                        pORList(12) = GetMessage(300)

                    Case 3
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(302)
                        pORList(12) = GetMessage(300)

                End Select
            Case pSecondMode
                ' The second mode adds a second line in slot 7, which the first mode never sets.
                pORList(6) = GetMessage(201)
                pORList(7) = GetMessage(202)
                Select Case pSecondOption
                    Case 0
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                    Case 1
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                    Case 2
                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(304)
                        pORList(10) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                    ' Second option 3 sets slot 10 but not slot 9, so slot 9 stays Nothing while
                    ' 10 holds message 302; options 2 and 4 fill both.
                    Case 3
                        pORList(8) = GetMessage(301)
                        pORList(10) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                    Case 4

                        pORList(8) = GetMessage(301)
                        pORList(9) = GetMessage(304)
                        pORList(10) = GetMessage(302)
                        pORList(12) = GetMessage(300)
                End Select
        End Select
        ' FillOptionLabels runs last, after every fixed slot has been assigned, and receives 24,
        ' one below the bound of 25 set above, together with the freshly allocated array.
        FillOptionLabels(0, pFillOption, 24, pORList)
    End Sub

End Module
