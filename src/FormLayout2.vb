Imports Pass2023.Enums

''' <summary>
''' Lays out one input panel for procedures 306 to 310 by calling a panel builder in a fixed order
''' and storing each returned string in a controls array at a fixed index, which later code looks up
''' by number. PopulateControlTable is the entry point. It sets title and maxIndex and resizes
''' controls, then calls BuildLookList once for the text of the list at index 42 and AddLookRow
''' twenty times, rows 1 to 20 in order. All three routines work on the same panel and controls
''' arguments, and the panel carries position state from one call to the next, so moving a call
''' shifts everything added after it. Procedure 310 and procedures 306 to 309 part ways in three
''' branches, so each leaves a different set of indices as Nothing.
''' </summary>
Module FormLayout2

    ''' <summary>
    ''' Adds one look row: a value combo and three option combos that share one column. Row 1 also
    ''' adds the column titles, so rows must be added starting with row 1.
    ''' </summary>
    Private Sub AddLookRow(ByVal firstIndex As Integer, ByVal secondIndex As Integer, ByVal valueIndex As Integer, ByVal row As Integer, ByVal lastIndex As Integer, ByVal caption As String, ByRef controls As String(), ByRef panel As PanelBuilder.PanelContext)

        Dim rowText As String
        ' valueSize 34 matches comboSize in PopulateControlTable, and optionSize 3 matches its
        ' itemSpan. Both go in as the last argument of AddComboField.
        Dim valueSize As Integer = 34
        Dim optionSize As Integer = 3
        Dim baseLeft As Integer
        Dim optionLeft As Integer
        Dim valueLeft As Integer
        Dim optionColumn As Integer
        Dim titleLeft As Integer
        Dim optionHelpId As Integer
        ' valueWidth sets the value combo's width argument and also feeds optionLeft. Widening the
        ' value combo by 50 therefore moves the option column from 537 to 587.
        Dim optionWidth As Integer = 80
        Dim valueWidth As Integer = 450

        ' With baseLeft at 45, valueLeft is 50, titleLeft is 80 and optionLeft is 45 + 450 + 42 =
        ' 537.
        baseLeft = 45
        valueLeft = baseLeft + 5
        titleLeft = baseLeft + 35
        optionLeft = baseLeft + valueWidth + 42
        ' optionColumn is a copy of optionLeft, so the three option combos get the same left value
        ' as the three option titles in row 1.
        optionColumn = optionLeft
        ' Only the first option combo uses optionHelpId. The second and last pass 3409 and 3408
        ' directly, so changing this variable does not affect them.
        optionHelpId = 3405

        ' rowText is spliced into every name this row creates, so names from different rows differ
        ' only by the row number. Row 12 inserts "12", and the value combo's name carries it
        ' twice.
        rowText = row.ToString()

        ' Calling with row 1 twice overwrites controls 61, 60, 41, 62 and 53 with new labels.
        ' Calling any other row first leaves those indices Nothing until row 1 runs.
        If row = 1 Then

            ' baseLeft − 10 gives 35, the same left value PopulateControlTable uses for its second
            ' copy of this title at controls(63).
            controls(61) = panel.AddTitleLabel(StringTable.GetResourceString(895876), baseLeft - 10)
            ' Titles after the first go between EndUpdate and BeginUpdate, like the option combos
            ' below.
            panel.EndUpdate()
            controls(60) = panel.AddTitleLabel(StringTable.GetResourceString(1036542), titleLeft)
            ' The three option titles share optionLeft, the same column all three option combos
            ' use.
            controls(41) = panel.AddTitleLabel(StringTable.GetResourceString(895889), optionLeft)
            controls(62) = panel.AddTitleLabel(StringTable.GetResourceString(1026386), optionLeft)
            controls(53) = panel.AddTitleLabel(StringTable.GetResourceString(1026409), optionLeft)
            ' This BeginUpdate closes the EndUpdate a few lines up, so the row's value combo is
            ' added in the same state as in rows that skip this block.
            panel.BeginUpdate()

        End If

        ' The value combo goes in before EndUpdate and the three option combos after it. Each
        ' EndUpdate in this sub is matched by a BeginUpdate before it returns.
        controls(valueIndex) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & rowText & StringTable.GetResourceString(1036588) & rowText, caption, 893, 3401, "", valueWidth, valueLeft, valueSize)
        panel.EndUpdate()
        ' Every name starts with string 1036569 and the row text. Each option combo then adds its
        ' own suffix, so row 5's three option names differ only in that suffix.
        controls(firstIndex) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & rowText & StringTable.GetResourceString(1026461), StringTable.GetResourceString(21503), 1934, optionHelpId, "", optionWidth, optionColumn, optionSize)
        controls(secondIndex) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & rowText & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", optionWidth, optionColumn, optionSize)
        controls(lastIndex) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & rowText & StringTable.GetResourceString(1026492), StringTable.GetResourceString(2686), 1937, 3408, "", optionWidth, optionColumn, optionSize)
        ' Without this BeginUpdate, the next row's value combo, and whatever PopulateControlTable
        ' adds after row 20, would be added after an unmatched EndUpdate.
        panel.BeginUpdate()

    End Sub

    ''' <summary>
    ''' Builds the item text for the list stored at controls(42). It has eighteen entries, each a
    ''' prefix of the same eighteen pieces.
    ''' </summary>
    Private Function BuildLookList() As String
        Dim result As String = ""

        Dim list01 As String
        Dim list02 As String
        Dim list03 As String
        Dim list04 As String
        Dim list05 As String
        Dim list06 As String
        Dim list07 As String
        Dim list08 As String
        Dim list09 As String
        Dim list10 As String
        Dim list11 As String
        Dim list12 As String
        Dim list13 As String
        Dim list14 As String
        Dim list15 As String
        Dim list16 As String
        Dim list17 As String
        Dim list18 As String
        Dim piece01 As String
        Dim piece02 As String
        Dim piece03 As String
        Dim piece04 As String
        Dim piece05 As String
        Dim piece06 As String
        Dim piece07 As String
        Dim piece08 As String
        Dim piece09 As String
        Dim piece10 As String
        Dim piece11 As String
        Dim piece12 As String
        Dim piece13 As String
        Dim piece14 As String
        Dim piece15 As String
        Dim piece16 As String
        Dim piece17 As String
        Dim piece18 As String

        ' The pieces are fetched from last to first, but only the join order below decides the
        ' text. piece01, from string 1037474, starts every entry.
        piece18 = StringTable.GetResourceString(1036635)
        piece17 = StringTable.GetResourceString(1036684)
        piece16 = StringTable.GetResourceString(1036733)
        piece15 = StringTable.GetResourceString(1036782)
        piece14 = StringTable.GetResourceString(1036831)
        piece13 = StringTable.GetResourceString(1036880)
        piece12 = StringTable.GetResourceString(1036929)
        piece11 = StringTable.GetResourceString(1036978)
        piece10 = StringTable.GetResourceString(1037027)
        piece09 = StringTable.GetResourceString(1037076)
        piece08 = StringTable.GetResourceString(1037125)
        piece07 = StringTable.GetResourceString(1037174)
        piece06 = StringTable.GetResourceString(1037223)
        piece05 = StringTable.GetResourceString(1037272)
        piece04 = StringTable.GetResourceString(1037321)
        piece03 = StringTable.GetResourceString(1037372)
        piece02 = StringTable.GetResourceString(1037423)
        piece01 = StringTable.GetResourceString(1037474)

        ' Each listN joins the first N pieces in order, so list03 is piece01 & piece02 & piece03.
        ' A piece added or reordered changes every longer list as well.
        list18 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17 & piece18
        list17 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17
        list16 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16
        list15 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15
        list14 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13 & piece14
        list13 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12 & piece13
        list12 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11 & piece12
        list11 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10 & piece11
        list10 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09 & piece10
        list09 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08 & piece09
        list08 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07 & piece08
        list07 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06 & piece07
        list06 = piece01 & piece02 & piece03 & piece04 & piece05 & piece06
        list05 = piece01 & piece02 & piece03 & piece04 & piece05
        list04 = piece01 & piece02 & piece03 & piece04
        list03 = piece01 & piece02 & piece03
        list02 = piece01 & piece02
        ' list01 is piece01 alone. It is the shortest entry and comes last in the result.
        list01 = piece01

        ' The result holds 18 entries, longest first (list18 down to list01), separated by string
        ' 39637 and closed by 312094, with no separator after the last entry.
        result = list18 & StringTable.GetResourceString(39637) &
            list17 & StringTable.GetResourceString(39637) &
            list16 & StringTable.GetResourceString(39637) &
            list15 & StringTable.GetResourceString(39637) &
            list14 & StringTable.GetResourceString(39637) &
            list13 & StringTable.GetResourceString(39637) &
            list12 & StringTable.GetResourceString(39637) &
            list11 & StringTable.GetResourceString(39637) &
            list10 & StringTable.GetResourceString(39637) &
            list09 & StringTable.GetResourceString(39637) &
            list08 & StringTable.GetResourceString(39637) &
            list07 & StringTable.GetResourceString(39637) &
            list06 & StringTable.GetResourceString(39637) &
            list05 & StringTable.GetResourceString(39637) &
            list04 & StringTable.GetResourceString(39637) &
            list03 & StringTable.GetResourceString(39637) &
            list02 & StringTable.GetResourceString(39637) &
            list01 & StringTable.GetResourceString(312094)

        ' The result holds piece01 eighteen times and piece18 once, 171 piece copies in all. It
        ' has seventeen separators between entries and one closing string.
        Return result

    End Function

    ''' <summary>
    ''' Fills controls and sets title and maxIndex for procedure ids 306 to 310. All five parameters
    ''' are ByRef, but procedureId is only read. panel receives every control in the order of the
    ''' calls below, and controls is replaced by a new array rather than added to.
    ''' </summary>
    Public Sub PopulateControlTable(ByRef procedureId As Integer, ByRef title As String, ByRef maxIndex As Integer, ByRef controls As String(), ByRef panel As PanelBuilder.PanelContext)

        Dim comboOffset As Integer
        Dim comboLeft As Integer
        Dim lookListText As String
        Dim summaryScript As String
        Dim partA As String
        Dim partB As String
        Dim partC As String
        Dim spendingScript As String
        Dim boundaryScript As String
        Dim rowPart As String
        Dim timesScript As String
        Dim itemSpan As Integer
        Dim listWidth As Integer
        Dim comboSize As Integer
        Dim listPos1 As Integer
        Dim rangePos1 As Integer
        Dim listPos2 As Integer
        Dim rangePos2 As Integer
        Dim listLeft1 As Integer
        Dim rangeLeft1 As Integer
        Dim listLeft2 As Integer
        Dim rangeLeft2 As Integer
        Dim summaryKey As String
        ' fieldIndexes and sectionWriter have their fields set only in the 306 to 309 branches,
        ' right before being passed on. Procedure 310 never uses them.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        Dim sectionWriter As PanelBuilder.PassSectionWriter

        ' Only procedures 306 to 310 are handled. For any other id, title, maxIndex and controls
        ' come back unchanged and nothing is added to the panel.
        Select Case procedureId
            Case 306, 307, 308, 309, 310
                ' Procedure 310 takes title 1037525, while 306 to 309 share 1037652.
                Select Case procedureId
                    Case 310
                        title = StringTable.GetResourceString(1037525)
                    Case Else
                        title = StringTable.GetResourceString(1037652)
                End Select

                ' The highest index written below is 237, so controls runs from 0 to 237. Any
                ' control stored above 237 needs maxIndex raised first, or the assignment throws
                ' IndexOutOfRangeException.
                maxIndex = 237
                ' ReDim without Preserve drops whatever array the caller passed in. Every index
                ' not assigned below for the current procedure is therefore Nothing afterward.
                ReDim controls(maxIndex)

                ' This first AddPanel call is the only one with four arguments. Every later
                ' AddPanel call passes two numbers.
                panel.AddPanel(125, 270, -2, True)

                ' controls(38) receives the same section label in both branches. The branches
                ' differ only in what is added before and after it.
                Select Case procedureId
                    Case 310
                        controls(38) = panel.AddSectionLabel(StringTable.GetResourceString(1037755))
                    Case Else
                        summaryKey = StringTable.GetResourceString(1037798)

                        ' Procedures 306 to 309 get a summary, a second section label and a linked
                        ' field that 310 does not.
                        controls(1) = panel.BuildSummary(1, 944, 2003, summaryKey, 120)
                        controls(38) = panel.AddSectionLabel(StringTable.GetResourceString(1037755))
                        controls(48) = panel.AddSectionLabel(StringTable.GetResourceString(1037837))
                        controls(9) = panel.AddLinkedField(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747)
                End Select

                ' controls(8) is added for every procedure. For 310 it follows the single section
                ' label directly, while for 306 to 309 it follows the linked field at controls(9).
                controls(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 1029)

                ' controls(163) and controls(39) pass 110 as a sixth argument and no further
                ' layout values, unlike the later combos that pass nine arguments.
                controls(163) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841615), StringTable.GetResourceString(2740), 888, 2004, 110)
                controls(39) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 110)
                controls(49) = panel.AddSectionLabel(StringTable.GetResourceString(1037896))

                ' BuildLookList rebuilds its eighteen-entry text on each call. It is called once
                ' here, and the text goes only to the list at controls(42).
                lookListText = BuildLookList()

                ' listWidth is the last argument to the lists at 42, 30 and 31 and to the range
                ' fields at 5, 6 and 7, so changing it changes all six.
                listWidth = 125

                ' This list passes 1 as its third argument, the only list field in this method to
                ' do so. All the others pass 0.
                controls(42) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(66241), 1, 1922, 3099, lookListText, 50, 0, listWidth)

                ' partA, partB and partC feed both spendingScript and boundaryScript, so changing
                ' one of these strings changes both lists.
                partA = StringTable.GetResourceString(1037983)
                partB = StringTable.GetResourceString(1038147)
                partC = StringTable.GetResourceString(1038319)

                ' Before the prefix is added, the body holds three groups: partA partC partB, then
                ' partB partC, then partA partC. Strings 1038523, 1031096 and 1038550 open the
                ' groups, and 1038575 closes the whole.
                spendingScript = StringTable.GetResourceString(1038523) & partA & partC & partB &
                    StringTable.GetResourceString(1031096) & partB & partC &
                    StringTable.GetResourceString(1038550) & partA & partC &
                    StringTable.GetResourceString(1038575)
                ' This line prepends, so the text built just above ends up at the tail. The final
                ' order is partA, 1038588, partC, partB, 1031220, then the earlier text.
                spendingScript = partA & StringTable.GetResourceString(1038588) & partC & partB & StringTable.GetResourceString(1031220) & spendingScript

                ' Procedure 310 gets no spending list, so controls(30) stays Nothing for it. The
                ' same holds for controls(1), (9) and (48) above.
                Select Case procedureId
                    Case 310
                    Case Else
                        ' The lists at 30 and 31 share caption 942138. They differ in their two
                        ' ids, their script, and the position argument, which is 170 here and 300
                        ' for controls(31).
                        controls(30) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1932, 3397, spendingScript, 170, 0, listWidth)
                End Select

                ' The body has four groups: partA partC partB, partC partB, partC partA, and partB
                ' partA. Its first inner string, 1031096, is shared with spendingScript, but its
                ' opening, closing and other inner strings are its own.
                boundaryScript = StringTable.GetResourceString(1038609) & partA & partC & partB &
                    StringTable.GetResourceString(1031096) & partC & partB &
                    StringTable.GetResourceString(1038648) & partC & partA &
                    StringTable.GetResourceString(1038681) & partB & partA &
                    StringTable.GetResourceString(1038716)
                ' As with spendingScript, this prefix goes in front, but here it opens with partB
                ' then partA.
                boundaryScript = partB & partA & StringTable.GetResourceString(1038588) & partC & StringTable.GetResourceString(1031220) & boundaryScript

                ' controls(31) is added for every procedure, so for 310 it is the only one of the
                ' two script lists.
                controls(31) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1933, 3398, boundaryScript, 300, 0, listWidth)

                ' controls(5) and controls(6) differ only in caption and in 3406 against 3404.
                ' Both pass 351 and the same unit string, and all three range fields pass 300 like
                ' controls(31).
                controls(5) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(1038753), StringTable.GetResourceString(2681), 351, 3406, "", 300, 0, listWidth)
                controls(6) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(1038786), StringTable.GetResourceString(2681), 351, 3404, "", 300, 0, listWidth)
                controls(7) = panel.AddRangeField(_RangeType.N_GE2, StringTable.GetResourceString(1038817), StringTable.GetResourceString(2701), 1936, 3407, "", 300, 0, listWidth)

                ' SetPosition is called before the section label and the look rows. Its first
                ' value, 45, equals baseLeft in AddLookRow.
                panel.SetPosition(45, 105, 200)

                controls(40) = panel.AddSectionLabel(StringTable.GetResourceString(1038848))

                ' For all twenty rows, firstIndex is 63 plus the row and lastIndex is 83 plus the
                ' row. Row 7 therefore stores its option combos at 70, 200 and 90 and its value
                ' combo at 188.
                AddLookRow(64, 194, 4, 1, 84, StringTable.GetResourceString(1041471), controls, panel)
                ' Row 2 passes caption 1041498, while every other row passes 1041471.
                AddLookRow(65, 195, 167, 2, 85, StringTable.GetResourceString(1041498), controls, panel)
                AddLookRow(66, 196, 180, 3, 86, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(67, 197, 182, 4, 87, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(68, 198, 184, 5, 88, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(69, 199, 186, 6, 89, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(70, 200, 188, 7, 90, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(71, 201, 190, 8, 91, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(72, 202, 192, 9, 92, StringTable.GetResourceString(1041471), controls, panel)
                ' From row 10 on, the second and value indices move to consecutive pairs starting
                ' at 204, skipping 203, which holds the first check box further down. Rows 1 to 9
                ' use 194 to 202 for the second index and 4, 167, 180, 182 up to 192 for the value
                ' index.
                AddLookRow(73, 204, 205, 10, 93, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(74, 206, 207, 11, 94, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(75, 208, 209, 12, 95, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(76, 210, 211, 13, 96, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(77, 212, 213, 14, 97, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(78, 214, 215, 15, 98, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(79, 216, 217, 16, 99, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(80, 218, 219, 17, 100, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(81, 220, 221, 18, 101, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(82, 222, 223, 19, 102, StringTable.GetResourceString(1041471), controls, panel)
                AddLookRow(83, 224, 225, 20, 103, StringTable.GetResourceString(1041471), controls, panel)
                ' The table at controls(52) is added after all twenty rows, once the last
                ' BeginUpdate from AddLookRow has run.
                controls(52) = panel.AddTable(StringTable.GetResourceString(1038935))

                ' SaveCursor is followed by SetSize. The matching RestoreCursor comes after the
                ' first column's three list and range pairs, before the second column's titles.
                panel.SaveCursor()
                panel.SetSize(105, 200)

                ' Both columns pass the same left values, 45 for lists and 230 for ranges. Only
                ' the Pos values tell the two columns apart.
                listLeft1 = 45
                rangeLeft1 = 230
                listLeft2 = 45
                rangeLeft2 = 230
                ' The second column sits 305 to the right of the first in both places (340 − 35
                ' and 395 − 90). List and range stay 55 apart within each column.
                listPos1 = 35
                rangePos1 = 90
                listPos2 = 340
                rangePos2 = 395

                ' itemSpan 3 is the last argument for all twelve fields in the two columns. It is
                ' the same value AddLookRow uses for its option combos.
                itemSpan = 3

                ' Every list/range pair below keeps the same order: list, EndUpdate, range,
                ' BeginUpdate.
                controls(44) = panel.AddTitleLabel(StringTable.GetResourceString(237004), listPos1)
                panel.EndUpdate()
                controls(43) = panel.AddTitleLabel(StringTable.GetResourceString(842861), rangePos1)
                panel.BeginUpdate()
                ' All six list fields pass 3399 and all six range fields pass 3400. The list ids
                ' rise by one, from 1940 to 1945, in the order the lists are added.
                controls(168) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039016), 0, 1940, 3399, "", listLeft1, listPos1, itemSpan)
                panel.EndUpdate()
                ' Range fields pass 307 or 308 as their third number, and the columns do not share
                ' a pattern. The first column uses 307, 308, 308 and the second uses 308, 307,
                ' 307.
                controls(162) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 3400, "", rangeLeft1, rangePos1, itemSpan)
                panel.BeginUpdate()

                controls(160) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039063), 0, 1941, 3399, "", listLeft1, listPos1, itemSpan)
                panel.EndUpdate()
                controls(161) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 3400, "", rangeLeft1, rangePos1, itemSpan)
                panel.BeginUpdate()

                controls(172) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039110), 0, 1942, 3399, "", listLeft1, listPos1, itemSpan)
                panel.EndUpdate()
                controls(3) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(9731), 308, 3400, "", rangeLeft1, rangePos1, itemSpan)
                panel.BeginUpdate()

                ' This balances the SaveCursor above. Keep the two together if the first column is
                ' moved.
                panel.RestoreCursor()
                ' SetPosition runs right after RestoreCursor and before the second column's
                ' titles. It passes listLeft1 (45) as its third value.
                panel.SetPosition(3, 356, listLeft1)

                ' The second column repeats the first column's two title strings, 237004 and
                ' 842861, at listPos2 and rangePos2.
                controls(45) = panel.AddTitleLabel(StringTable.GetResourceString(237004), listPos2)
                panel.EndUpdate()
                controls(104) = panel.AddTitleLabel(StringTable.GetResourceString(842861), rangePos2)
                panel.BeginUpdate()
                controls(169) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039157), 0, 1943, 3399, "", listLeft2, listPos2, itemSpan)
                panel.EndUpdate()
                controls(164) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(9731), 308, 3400, "", rangeLeft2, rangePos2, itemSpan)
                panel.BeginUpdate()

                controls(170) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039204), 0, 1944, 3399, "", listLeft2, listPos2, itemSpan)
                panel.EndUpdate()
                controls(165) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(1039251), StringTable.GetResourceString(9731), 307, 3400, "", rangeLeft2, rangePos2, itemSpan)
                panel.BeginUpdate()

                controls(171) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039306), 0, 1945, 3399, "", listLeft2, listPos2, itemSpan)
                panel.EndUpdate()
                controls(152) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(1039353), StringTable.GetResourceString(9731), 307, 3400, "", rangeLeft2, rangePos2, itemSpan)
                panel.BeginUpdate()

                ' These twelve indices are the list/range pairs just added, in the order they were
                ' added. A pair added or renumbered above must be changed here too.
                panel.AddRow(New Integer() {168, 162, 160, 161, 172, 3, 169, 164, 170, 165, 171, 152})

                ' comboLeft, comboOffset and comboSize equal 450, 50 and 34. AddLookRow passes
                ' those same values in the same argument slots for its value combos, as
                ' valueWidth, valueLeft and valueSize.
                comboLeft = 450
                comboOffset = 50
                comboSize = 34

                controls(193) = panel.AddSectionLabel(StringTable.GetResourceString(1039408))

                ' rowPart is read from the string table once and reused for all three copies.
                rowPart = StringTable.GetResourceString(1039441)
                ' rowPart appears three times, separated by 1031220 and 1039659 and closed by
                ' 1039676.
                timesScript = rowPart & StringTable.GetResourceString(1031220) & rowPart & StringTable.GetResourceString(1039659) & rowPart & StringTable.GetResourceString(1039676)

                ' controls(106) and controls(107) pass the same last three values: 390, 35 and
                ' 180.
                controls(106) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(1039693), 0, 1935, 3403, timesScript, 390, 35, 180)
                ' This combo shares ids 892 and 3402 and caption 1041471 with the twenty combos
                ' below it.
                controls(107) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1039750), StringTable.GetResourceString(1041471), 892, 3402, "", 390, 35, 180)

                ' These two titles reuse the strings and positions of row 1's first two titles in
                ' AddLookRow. Here 35 is baseLeft − 10 and 80 is titleLeft.
                controls(63) = panel.AddTitleLabel(StringTable.GetResourceString(895876), 35)
                panel.EndUpdate()
                controls(105) = panel.AddTitleLabel(StringTable.GetResourceString(1036542), 80)
                panel.BeginUpdate()

                ' There are twenty combos, the same count as the look rows. Their odd indices 179
                ' to 191 sit between the even value indices 180 to 192 of rows 3 to 9, and 193
                ' holds the section label above, so neither set can be renumbered alone.
                controls(2) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1039803), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(166) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1039872), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(179) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1039941), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(181) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040010), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(183) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040079), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(185) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040148), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(187) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040217), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(189) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040286), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(191) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040355), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                ' From here the indices run from 226 to 236 without gaps, directly after row 20's
                ' value index 225.
                controls(226) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040424), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(227) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040497), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(228) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040570), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(229) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040643), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(230) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040716), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(231) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040789), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(232) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040862), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(233) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1040935), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(234) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1041008), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(235) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1041081), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)
                controls(236) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1041154), StringTable.GetResourceString(1041471), 892, 3402, "", comboLeft, comboOffset, comboSize)

                ' Three AddPanel calls run for every procedure: here, before the check boxes, and
                ' before the separator. Procedure 310 adds a fourth in its last branch.
                panel.AddPanel(180, 120)
                controls(50) = panel.AddSectionLabel(StringTable.GetResourceString(845523))

                controls(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(845589), StringTable.GetResourceString(1041227), 904, 2025, "", 100, 0, 173)

                panel.AddPanel(170, 60)

                controls(55) = panel.AddSectionLabel(StringTable.GetResourceString(845779))
                ' Check boxes split by procedure. 310 fills controls(173) and (46), while 306 to
                ' 309 fill 11, 178, 46, 28 and 112. Code reading controls must allow Nothing in
                ' whichever set did not run.
                Select Case procedureId
                    Case 310
                        controls(173) = panel.AddCheckBox(StringTable.GetResourceString(911357), 1, 1032)
                        controls(46) = panel.AddCheckBox(StringTable.GetResourceString(1041246), 1, 1032)
                    Case Else
                        ' Only this check box passes a fourth, string argument.
                        controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                        controls(178) = panel.AddCheckBox(StringTable.GetResourceString(1041285), 1, 1032)
                        controls(46) = panel.AddCheckBox(StringTable.GetResourceString(1041246), 1, 1032)
                        ' The argument 112 equals the index the extra check box is stored at two
                        ' lines down.
                        controls(28) = panel.AddNumberedCheckBox(112)
                        ' The extra check box goes between EndUpdate and BeginUpdate. This method
                        ' uses the same bracket for its second title labels and its range fields.
                        panel.EndUpdate()
                        controls(112) = panel.AddExtraCheckBox()
                        panel.BeginUpdate()

                        ' 135, 136 and 137 are assigned nowhere else in this method. Keep new
                        ' controls off these indices, since they are handed on as field numbers
                        ' together with controls.
                        fieldIndexes.FirstCode = 135
                        fieldIndexes.ThirdCode = 136
                        fieldIndexes.SixthCode = 137
                        ' This call runs only for 306 to 309, after their check boxes are stored.
                        ' By then controls already holds 11, 178, 46, 28 and 112.
                        PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.AverageGroups, fieldIndexes, controls, panel)
                End Select

                ' These five check boxes are added for every procedure, in the order First, Third,
                ' Fourth, Second, Fifth. Their indices 203, 140, 177, 47 and 56 do not follow that
                ' order.
                controls(203) = panel.AddFirstCheckBox()
                controls(140) = panel.AddThirdCheckBox()
                controls(177) = panel.AddFourthCheckBox()
                controls(47) = panel.AddSecondCheckBox()
                controls(56) = panel.AddFifthCheckBox()

                ' The seven list items share 3361, 2331 and three zeros. Only controls(33) passes
                ' 2 instead of 5 as its second value.
                controls(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                controls(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                controls(33) = panel.AddListItem(StringTable.GetResourceString(1041384), 2, 3361, 2331, 0, 0, 0)
                controls(22) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                controls(34) = panel.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                controls(35) = panel.AddListItem(StringTable.GetResourceString(1041401), 5, 3361, 2331, 0, 0, 0)
                controls(36) = panel.AddListItem(StringTable.GetResourceString(1041448), 5, 3361, 2331, 0, 0, 0)

                controls(57) = panel.AddSectionLabel(StringTable.GetResourceString(846160))
                ' controls(13) is the only control here built through BuildControl, with a
                ' TextBox2 type.
                controls(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                Select Case procedureId
                    Case 310
                        ' Procedure 310 calls AddPanel(170, 195) here. Procedures 306 to 309 add
                        ' no panel at this point and pass 195 to AddSmallButtons instead.
                        panel.AddPanel(170, 195)
                        controls(58) = panel.AddSectionLabel(StringTable.GetResourceString(903657))
                        controls(174) = panel.AddCheckBox(StringTable.GetResourceString(943655), 1, 1032)
                        controls(17) = panel.BuildPlotButton()
                        panel.EndUpdate()
                        controls(25) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                        panel.BeginUpdate()
                        controls(59) = panel.AddSectionLabel(StringTable.GetResourceString(313433))
                        controls(15) = panel.AddLabel(StringTable.GetResourceString(887493))
                        panel.EndUpdate()
                        ' The position argument is read from panel at call time as BaseTop plus
                        ' OffsetBase minus 3. For example, BaseTop 200 and OffsetBase 40 give 237,
                        ' so the value depends on the panel state left by the calls above.
                        controls(27) = panel.AddLabel(StringTable.GetResourceString(887542), panel.BaseTop + panel.OffsetBase - 3)
                        panel.BeginUpdate()
                        ' Both lists pass 1939 and differ only in caption and in 1043 against
                        ' 1044.
                        controls(23) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(887608), 0, 1939, 1043)
                        controls(24) = panel.AddListField(_ButtonType.ListBox2, StringTable.GetResourceString(887684), 0, 1939, 1044)
                    Case Else

                        ' None of 108 to 122 is assigned elsewhere in this method except 112,
                        ' which is left out of this run and is held by the extra check box. 58 and
                        ' 59 match the indices procedure 310 fills with its section labels.
                        sectionWriter.CaptionId15 = 58
                        sectionWriter.CaptionId27 = 59
                        sectionWriter.CaptionId28 = 108
                        sectionWriter.CaptionId30 = 109
                        sectionWriter.CaptionId12 = 110
                        sectionWriter.CaptionId13 = 111
                        sectionWriter.CaptionId22 = 113
                        sectionWriter.CaptionId23 = 114
                        sectionWriter.CaptionId24 = 115
                        sectionWriter.CaptionId17 = 116
                        sectionWriter.CaptionId18 = 117
                        sectionWriter.CaptionId19 = 118
                        sectionWriter.CaptionId06 = 119
                        sectionWriter.CaptionId07 = 120
                        sectionWriter.CaptionId08 = 121
                        sectionWriter.CaptionId09 = 122
                        ' AddSmallButtons is handed the sixteen caption indices together with
                        ' controls and panel. None of the indices 310 fills in its own branch (58,
                        ' 174, 17, 25, 59, 15, 27, 23, 24) is assigned directly here.
                        PanelBuilder.AddSmallButtons(2014, sectionWriter, controls, panel, 195)
                End Select

                ' Both branches rejoin here, so everything from this panel on is added for all
                ' five procedures.
                panel.AddPanel(170, 150)
                controls(18) = panel.AddSeparator()
                ' SetSize is called here with 90, 60 and again below with 145, 140, each time
                ' before a group of fields.
                panel.SetSize(90, 60)

                ' AddListOption passes 2332 where the AddListItem calls above pass 2331. Its other
                ' values match theirs.
                controls(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                controls(19) = panel.AddSectionLabel(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(145, 140)

                ' All four combos pass 1132 as their last number. They differ in name, caption and
                ' the number before it.
                controls(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 942, 1132)
                ' controls(237) is the highest index written, and it fixes maxIndex.
                controls(237) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
                controls(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                controls(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

        End Select

    End Sub

End Module
