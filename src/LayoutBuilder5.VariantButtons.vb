' Builds one page of a panel by writing the results of PanelContext calls into fixed slots of a
' caller-supplied string array. Both methods work the same way. They assemble the text of two
' list-box buttons by joining resource-string fragments, then add a label, the two list buttons,
' several range inputs and six range pairs, always in the same order after a single SetPosition
' call. They fill the same slots (2, 3, 5, 6, 7, 31, 40 and 239–250) and differ in numeric
' arguments, some resource strings, and which controls depend on layoutVariant. layoutVariant is
' only matched against 0 and 1, and any other value skips the variant-specific calls, so those
' slots keep whatever the caller left in them.
Partial Module LayoutBuilder5

    ''' <summary>
    ''' Here layoutVariant only selects the numeric arguments of the two list-box buttons in slots 2
    ''' and 31. Everything else is identical for both variants. The array must have at least 251
    ''' elements because index 250 is written, and page is passed unchanged to every Add call.
    ''' </summary>
    Public Sub PopulateVariantButtons(ByVal layoutVariant As Integer, ByVal page As Integer, ByRef items() As String, ByRef context As PanelBuilder.PanelContext)
        Dim partB, partC As String
        Dim partA As String = StringTable.GetResourceString(1191509)
        partB = StringTable.GetResourceString(1191610)
        partC = StringTable.GetResourceString(71756)
        Dim secondList, listPartA, listPartB, listPartC, firstList, lineA, lineB, lineD, lineC, lineE As String
        ' partA, partB and partC are reused in many phrases and list entries below, so changing
        ' one of those resources changes several entries at once.
        Dim phraseA As String = StringTable.GetResourceString(1191721) & partA & partB & partC
        Dim phraseB As String = partC & partB & StringTable.GetResourceString(1191814)
        Dim prefixA As String
        Dim phraseC As String = StringTable.GetResourceString(1191885)
        Dim prefixC, prefixB As String
        Dim phraseD As String = StringTable.GetResourceString(1191948)
        Dim phraseE As String = StringTable.GetResourceString(1191991)
        Dim phraseF As String = StringTable.GetResourceString(1192034)
        prefixA = StringTable.GetResourceString(1192077)
        prefixC = StringTable.GetResourceString(1192140)
        prefixB = StringTable.GetResourceString(1192183)
        ' Every line ends with resource 1031096, which is what separates entries once they are
        ' joined. lineA, lineD and lineE also start with resource 1192269, while lineB and lineC
        ' do not.
        lineA = StringTable.GetResourceString(1192269) & phraseA & phraseC & StringTable.GetResourceString(1031096)
        lineB = phraseA & phraseC & StringTable.GetResourceString(1031096)
        lineD = StringTable.GetResourceString(1192269) & phraseB & phraseF & StringTable.GetResourceString(1031096)
        lineC = phraseC & phraseA & StringTable.GetResourceString(1031096)
        lineE = StringTable.GetResourceString(1192269) & phraseE & phraseB & StringTable.GetResourceString(1031096)
        Dim leftPos, rightPos As Integer
        ' The lines are joined as A, B, C, D, E, which differs from the order they are assigned
        ' in. The final entry is built inline and has no trailing 1031096, so the list does not
        ' end with a separator.
        firstList = lineA & lineB & lineC & lineD & lineE & StringTable.GetResourceString(1192269) & phraseD & phraseB
        ' This prepends a heading (partA, 1192278, partB, partC, 1031220) to the joined lines. It
        ' must follow the previous assignment because it reads firstList.
        firstList = partA & StringTable.GetResourceString(1192278) & partB & partC & StringTable.GetResourceString(1031220) & firstList
        ' SetPosition comes before every Add call so the label and all later controls start from
        ' this setting.
        context.SetPosition(45, 105, 200)
        items(40) = context.AddLabel(StringTable.GetResourceString(301357))
        ' There is no Case Else, so for values other than 0 or 1 nothing is written to items(2).
        Select Case layoutVariant
            Case 0
                items(2) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 2636, 5553, firstList, 455, 0, page)
            Case 1
                items(2) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 4116, 5544, firstList, 200, 0, page)
        End Select
        items(3) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1192329), StringTable.GetResourceString(2722), 351, 3704, "", 270, 0, page)
        ' leftPos is fixed at 35 and rightPos adds context.OffsetBase, read once here. All six
        ' FillRangePair calls receive these same two variables.
        leftPos = 35
        rightPos = leftPos + context.OffsetBase
        ' Three consecutive slot pairs (239/240, 241/242, 243/244) get identical label and hint
        ' resources.
        FillRangePair(items(239), items(240), leftPos, rightPos, StringTable.GetResourceString(1192368), StringTable.GetResourceString(1192419), context)
        FillRangePair(items(241), items(242), leftPos, rightPos, StringTable.GetResourceString(1192368), StringTable.GetResourceString(1192419), context)
        FillRangePair(items(243), items(244), leftPos, rightPos, StringTable.GetResourceString(1192368), StringTable.GetResourceString(1192419), context)
        listPartA = StringTable.GetResourceString(1192446) & partA & partB & partC
        listPartB = partB & partC & StringTable.GetResourceString(1192553)
        listPartC = partC & partA & StringTable.GetResourceString(1192630)
        ' Three entries are joined with 1031096 between them. The prefixes are applied in the
        ' order A, B, C, although prefixC is assigned before prefixB above.
        secondList = prefixA & listPartA & StringTable.GetResourceString(1031096) & prefixB & listPartB & StringTable.GetResourceString(1031096) & prefixC & listPartC
        ' As with firstList, a heading is prepended, here ordered partC, partA, 1192715, partB,
        ' 1031220.
        secondList = partC & partA & StringTable.GetResourceString(1192715) & partB & StringTable.GetResourceString(1031220) & secondList
        ' Again there is no Case Else, so items(31) is left untouched for other variant values.
        Select Case layoutVariant
            Case 0
                items(31) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 2634, 5552, secondList, 410, 0, page)
            Case 1
                items(31) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 4116, 5545, secondList, 200, 0, page)
        End Select
        items(5) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1192756), StringTable.GetResourceString(9089), 351, 3699, "", 270, 0, page)
        items(6) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1192803), StringTable.GetResourceString(9089), 351, 3698, "", 270, 0, page)
        ' Unlike slots 5 and 6, items(7) uses the N_GE3 range type and its own resource and
        ' numeric arguments.
        items(7) = context.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(25811), 1936, 3700, "", 270, 0, page)
        ' Only this pair (245/246) takes the 1192850 label. The following two reuse 1192368.
        FillRangePair(items(245), items(246), leftPos, rightPos, StringTable.GetResourceString(1192850), StringTable.GetResourceString(1192419), context)
        FillRangePair(items(247), items(248), leftPos, rightPos, StringTable.GetResourceString(1192368), StringTable.GetResourceString(1192419), context)
        FillRangePair(items(249), items(250), leftPos, rightPos, StringTable.GetResourceString(1192368), StringTable.GetResourceString(1192419), context)
    End Sub

    ''' <summary>
    ''' Both list-box buttons here use one fixed argument set regardless of layoutVariant. The
    ''' variant only decides the arguments of items(128) and whether items(30) is written, and that
    ''' choice happens after every shared control has been added. All six range pairs take their
    ''' hint from rangeHint instead of resource 1192419, and several inputs use different resource
    ''' and numeric arguments from PopulateVariantButtons.
    ''' </summary>
    Public Sub BuildButtonLayout(ByVal layoutVariant As Integer, ByVal page As Integer, ByRef items() As String, ByRef context As PanelBuilder.PanelContext)
        Dim partB, partC As String
        Dim partA As String = StringTable.GetResourceString(1191509)
        partB = StringTable.GetResourceString(1191610)
        partC = StringTable.GetResourceString(71756)
        Dim secondList, listPartA, listPartB, listPartC, firstList, lineA, lineB, lineD, lineC, lineE As String
        Dim phraseA As String = StringTable.GetResourceString(1191721) & partA & partB & partC
        Dim phraseB As String = partC & partB & StringTable.GetResourceString(1191814)
        Dim prefixA As String
        Dim phraseC As String = StringTable.GetResourceString(1191885)
        Dim prefixC, prefixB As String
        Dim phraseD As String = StringTable.GetResourceString(1191948)
        Dim phraseE As String = StringTable.GetResourceString(1191991)
        Dim phraseF As String = StringTable.GetResourceString(1192034)
        prefixA = StringTable.GetResourceString(1192077)
        prefixC = StringTable.GetResourceString(1192140)
        prefixB = StringTable.GetResourceString(1192183)
        lineA = StringTable.GetResourceString(1192269) & phraseA & phraseC & StringTable.GetResourceString(1031096)
        lineB = phraseA & phraseC & StringTable.GetResourceString(1031096)
        lineD = StringTable.GetResourceString(1192269) & phraseB & phraseF & StringTable.GetResourceString(1031096)
        lineC = phraseC & phraseA & StringTable.GetResourceString(1031096)
        lineE = StringTable.GetResourceString(1192269) & phraseE & phraseB & StringTable.GetResourceString(1031096)
        Dim leftPos, rightPos As Integer
        Dim rangeHint As String
        ' The list text is assembled exactly as in PopulateVariantButtons, so both methods show
        ' the same first list for the same resources.
        firstList = lineA & lineB & lineC & lineD & lineE & StringTable.GetResourceString(1192269) & phraseD & phraseB
        firstList = partA & StringTable.GetResourceString(1192278) & partB & partC & StringTable.GetResourceString(1031220) & firstList
        context.SetPosition(45, 105, 200)
        items(40) = context.AddLabel(StringTable.GetResourceString(301357))
        items(2) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 4197, 5635, firstList, 415, 0, page)
        items(3) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1192889), StringTable.GetResourceString(2686), 351, 5637, "", 270, 0, page)
        leftPos = 35
        rightPos = leftPos + context.OffsetBase
        ' The hint is fetched once and shared by all six FillRangePair calls below.
        rangeHint = StringTable.GetResourceString(1192944)
        FillRangePair(items(239), items(240), leftPos, rightPos, StringTable.GetResourceString(1192368), rangeHint, context)
        FillRangePair(items(241), items(242), leftPos, rightPos, StringTable.GetResourceString(1192368), rangeHint, context)
        FillRangePair(items(243), items(244), leftPos, rightPos, StringTable.GetResourceString(1192368), rangeHint, context)
        listPartA = StringTable.GetResourceString(1192446) & partA & partB & partC
        listPartB = partB & partC & StringTable.GetResourceString(1192553)
        listPartC = partC & partA & StringTable.GetResourceString(1192630)
        secondList = prefixA & listPartA & StringTable.GetResourceString(1031096) & prefixB & listPartB & StringTable.GetResourceString(1031096) & prefixC & listPartC
        ' The second list's entries and heading are identical to those in PopulateVariantButtons.
        secondList = partC & partA & StringTable.GetResourceString(1192715) & partB & StringTable.GetResourceString(1031220) & secondList
        items(31) = context.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 4196, 5634, secondList, 410, 0, page)
        items(5) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1193047), StringTable.GetResourceString(9089), 351, 5638, "", 270, 0, page)
        items(6) = context.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1193108), StringTable.GetResourceString(9089), 351, 5639, "", 270, 0, page)
        items(7) = context.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(1136162), StringTable.GetResourceString(25811), 1936, 5640, "", 270, 0, page)
        ' As in the other method, only the pair in slots 245/246 has a distinct label, here
        ' resource 1193169.
        FillRangePair(items(245), items(246), leftPos, rightPos, StringTable.GetResourceString(1193169), rangeHint, context)
        FillRangePair(items(247), items(248), leftPos, rightPos, StringTable.GetResourceString(1192368), rangeHint, context)
        FillRangePair(items(249), items(250), leftPos, rightPos, StringTable.GetResourceString(1192368), rangeHint, context)
        ' Any value other than 0 or 1 leaves items(128) and items(30) as the caller supplied them.
        Select Case layoutVariant
            Case 0
                items(128) = context.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1193220), StringTable.GetResourceString(2686), 881, 5636, "", 270, 0, page)
            Case 1
                items(128) = context.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1124094), StringTable.GetResourceString(2678), 881, 5644, "", 270, 0, page)
                ' Only variant 1 writes items(30), so with variant 0 that slot keeps its prior
                ' value.
                items(30) = context.AddRangeInput(Pass2023.Enums._RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847, "", 270, 0, page)
        End Select
    End Sub

End Module
