' Builds one panel's contents through a shared PanelContext by joining fragments from StringTable
' into long composite strings and handing them to the context as list-box content, labels and
' calculated ranges. Each public builder follows the same order: it loads fragments, assembles a
' formula string and an item-list string, fixes the position and font, then adds controls and
' stores each returned string in a fixed UnStack slot. The two builders differ in which fragments
' they load, in control sizes and ids, and in the two ByRef result strings they return.
' FillRangePair is the shared helper that adds a pair of labels.
Partial Module LayoutBuilder5
    ''' <summary>
    ''' Writes its results only through the ByRef arguments: control strings go into UnStack slots
    ''' 2, 3, 6, 7, 33, 40 and 239 to 250, so UnStack needs at least 251 elements. fIterations goes
    ''' to every button and range except the final percent range, which gets 0.
    ''' </summary>
    Public Sub BuildSummaryLayout(ByVal fIterations As Integer, ByRef sDateModi As String, ByRef sDateOutput As String, ByRef UnStack() As String, ByRef cb As PanelBuilder.PanelContext)
        Dim vT As Integer, rT As Integer
        ' In this builder bSuffix, bPrefix, bMid1, bMid2 and bPad1 to bPad4 are set to empty
        ' strings rather than loaded, so every concatenation below contains only the loaded
        ' fragments.
        Dim bSuffix As String = ""
        Dim bClose As String = StringTable.GetResourceString(1193265)
        Dim bInner As String = StringTable.GetResourceString(1193278)
        Dim bRefA As String = StringTable.GetResourceString(1193291)
        Dim bRefB As String = StringTable.GetResourceString(1193304)
        Dim bPrefix As String, bLead As String, bMid1 As String, bMid2 As String, bPad1 As String, bPad3 As String, bPad2 As String
        Dim bPad4 As String, bOpen As String, bStart As String, bArgC As String, bArgD As String, bItems As String, bLabelB As String
        Dim bItemHeadA As String, bItemHeadB As String, bItemHeadC As String, bItemHeadD As String
        Dim bItem1 As String, bItem2 As String, bItem3 As String, bItem4 As String, bItem5 As String
        Dim bFormula As String, bGroupA As String, bGroupC As String, bGroupB As String
        Dim bPartA As String, bPartB As String, bPartC As String, bPartD As String, bSegA As String, bSegB As String, bSegC As String
        Dim bFunc As String, bArgA As String, bArgB As String, bFuncName As String
        Dim bLabelA As String = StringTable.GetResourceString(1193317)
        bLabelB = StringTable.GetResourceString(1193430)
        bFunc = StringTable.GetResourceString(1193543)
        bOpen = StringTable.GetResourceString(1193636)
        bPad1 = ""
        bPad2 = ""
        Dim bRefPrefix As String = StringTable.GetResourceString(1193739)
        bPrefix = ""
        bStart = StringTable.GetResourceString(1193842)
        bPad3 = ""
        bArgA = StringTable.GetResourceString(1193855)
        bArgB = StringTable.GetResourceString(1193868)
        bMid1 = ""
        bMid2 = ""
        bLead = StringTable.GetResourceString(1193881)
        bFuncName = StringTable.GetResourceString(1193890)
        bPad4 = ""
        bArgC = StringTable.GetResourceString(1193917)
        bArgD = StringTable.GetResourceString(1193926)

        ' The three groups use the same fragments in different orders: A has bFunc before bOpen, B
        ' drops bFunc, and C moves bArgA to the end.
        bGroupA = bStart & bPad3 & bArgA & bFunc & bOpen & bPad1 & bPad2
        bGroupB = bStart & bPad3 & bArgA & bOpen & bPad1 & bPad2
        bGroupC = bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgA
        bPartA = StringTable.GetResourceString(1191885)
        bPartB = StringTable.GetResourceString(1191948)
        bPartC = StringTable.GetResourceString(1191991)
        bPartD = StringTable.GetResourceString(1192034)
        ' Each of the first two segments ends with fragment 1031096, which also separates the
        ' items of the list string and the halves of sDateModi and sDateOutput.
        bSegA = bGroupA & bPartA & StringTable.GetResourceString(1031096)
        bSegB = bGroupB & bPartB & bInner & StringTable.GetResourceString(1031096)
        bSegC = bLead & bGroupC & bPartD & bArgB
        ' bPartC is loaded but not used in this string; bPartB appears twice, once inside bSegB
        ' and once before the closing bGroupC.
        bFormula = bSegA & bSegB & bSegC & bPartB & bGroupC
        ' Reassigns bFormula from its own previous value, so the header goes in front of the body
        ' built on the line above. The header is bFunc, bFuncName, bOpen and the two pads,
        ' followed by fragment 1031220.
        bFormula = bFunc & bFuncName & bOpen & bPad1 & bPad2 & StringTable.GetResourceString(1031220) & bFormula

        ' Position and font are set before any control is added, so every control below picks up
        ' this state from the context.
        cb.SetPosition(45, 105, 200)
        UnStack(40) = cb.WriteFont(StringTable.GetResourceString(301357))
        ' The formula becomes the content of the first list-box button, with ids 4170 and 5602 and
        ' size 300; the second builder uses 230 for the same button.
        UnStack(2) = cb.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1135276), 0, 4170, 5602, bFormula, 300, 0, fIterations)
        ' vT and rT are passed by value, so every FillRangePair call in this method gets 35 and
        ' 203.
        vT = 35
        rT = 203
        ' The first three label pairs are identical, and each call adds two labels at the current
        ' position in the context.
        FillRangePair(UnStack(239), UnStack(240), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(241), UnStack(242), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(243), UnStack(244), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)

        bItemHeadA = StringTable.GetResourceString(1192077)
        bItemHeadB = StringTable.GetResourceString(1192140)
        bItemHeadC = StringTable.GetResourceString(1192183)
        bItemHeadD = StringTable.GetResourceString(1192226)
        ' Each of the five items starts with one of the four item heads, and bItemHeadA is used
        ' twice, for items 1 and 3. The rest of each item mixes the shared fragments in a
        ' different order.
        bItem1 = bItemHeadA & bPad3 & bArgA & bArgB & bPad4 & bArgD & bFunc & bOpen & bPad1 & bPad2
        bItem2 = bItemHeadB & bPad3 & bFunc & bPad1 & bPad2 & bArgA & bArgB & bPad4 & bArgC & bArgD & bClose
        bItem3 = bItemHeadA & bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgB & bFunc & bPad4 & bArgC
        bItem4 = bItemHeadC & bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgB & bPad4 & bArgC
        bItem5 = bItemHeadD & bStart & bOpen & bFunc & bArgA & bArgB & bPad4 & bArgC & bArgD & bLead & bClose
        ' Items are joined with fragment 1031096, and this builder adds fragment 1193988 after the
        ' fifth item. The second builder omits it.
        bItems = bItem1 & StringTable.GetResourceString(1031096) & bItem2 & StringTable.GetResourceString(1031096) & bItem3 & StringTable.GetResourceString(1031096) & bItem4 & StringTable.GetResourceString(1031096) & bItem5 & StringTable.GetResourceString(1193988)
        ' Uses the same header as the formula string, so both list-box contents begin identically.
        bItems = bFunc & bFuncName & bOpen & bPad1 & bPad2 & StringTable.GetResourceString(1031220) & bItems

        ' In this builder the item list goes into UnStack(33) with ids 4183 and 5619. The second
        ' builder uses slot 31 and ids 4171 and 5603.
        UnStack(33) = cb.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1135276), 0, 4183, 5619, bItems, 380, 0, fIterations)
        ' The two ranges differ in range type, fragments and ids but share the size 270 and an
        ' empty string argument.
        UnStack(6) = cb.CalcRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1193997), StringTable.GetResourceString(2701), 351, 5605, "", 270, 0, fIterations)
        UnStack(7) = cb.CalcRange(Pass2023.Enums._RangeType.N_GE5_100s, StringTable.GetResourceString(916871), StringTable.GetResourceString(2708), 1936, 5604, "", 270, 0, fIterations)
        FillRangePair(UnStack(245), UnStack(246), vT, rT, StringTable.GetResourceString(1194036), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(247), UnStack(248), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(249), UnStack(250), vT, rT, StringTable.GetResourceString(1192850), StringTable.GetResourceString(1192419), cb)
        ' Because the four pieces around it are empty here, sDateModi reduces to fragment 1031096
        ' alone.
        sDateModi = bPrefix & bMid1 & StringTable.GetResourceString(1031096) & bMid2 & bSuffix
        ' Joins bRefPrefix and bRefB, then the separator, then bRefA and bRefB. The second builder
        ' inserts an extra bRefPrefix and bRefA section.
        sDateOutput = bRefPrefix & bRefB & StringTable.GetResourceString(1031096) & bRefA & bRefB
        ' Added last and only in this builder, after both ByRef strings are already set.
        UnStack(3) = cb.CalcRange(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 5620, "", 270, 0, 0)
    End Sub

    ''' <summary>
    ''' Uses the same steps as BuildSummaryLayout, but loads the fragments that the first builder
    ''' leaves empty. It also has no bLabelA or bLabelB, adds no percent range, and writes the item
    ''' list to UnStack(31), so UnStack still needs at least 251 elements.
    ''' </summary>
    Public Sub BuildPageStrings(ByVal fIterations As Integer, ByRef sDateModi As String, ByRef sDateOutput As String, ByRef UnStack() As String, ByRef cb As PanelBuilder.PanelContext)
        Dim vT As Integer, rT As Integer
        ' bSuffix is loaded here, so it contributes to sDateModi, unlike in the first builder.
        Dim bSuffix As String = StringTable.GetResourceString(1194077)
        Dim bClose As String = StringTable.GetResourceString(1193265)
        Dim bInner As String = StringTable.GetResourceString(1193278)
        Dim bRefA As String = StringTable.GetResourceString(1193291)
        Dim bRefB As String = StringTable.GetResourceString(1193304)
        Dim bPrefix As String, bLead As String, bMid1 As String, bMid2 As String, bPad1 As String, bPad3 As String, bPad2 As String
        Dim bPad4 As String, bOpen As String, bStart As String, bArgC As String, bArgD As String, bItems As String
        Dim bItemHeadA As String, bItemHeadB As String, bItemHeadC As String, bItemHeadD As String
        Dim bItem1 As String, bItem2 As String, bItem3 As String, bItem4 As String, bItem5 As String
        Dim bFormula As String, bGroupA As String, bGroupC As String, bGroupB As String
        Dim bPartA As String, bPartB As String, bPartC As String, bPartD As String, bSegA As String, bSegB As String, bSegC As String
        Dim bFunc As String = StringTable.GetResourceString(1193543)
        bOpen = StringTable.GetResourceString(1193636)
        ' Loading bPad1 and bPad2 changes every group, item and header below, because each one
        ' concatenates them.
        bPad1 = StringTable.GetResourceString(1194090)
        bPad2 = StringTable.GetResourceString(1194193)
        Dim bArgA As String, bArgB As String, bFuncName As String
        Dim bRefPrefix As String = StringTable.GetResourceString(1193739)
        bPrefix = StringTable.GetResourceString(1194296)
        bStart = StringTable.GetResourceString(1193842)
        bPad3 = StringTable.GetResourceString(1194399)
        bArgA = StringTable.GetResourceString(1193855)
        bArgB = StringTable.GetResourceString(1193868)
        bMid1 = StringTable.GetResourceString(1194422)
        bMid2 = StringTable.GetResourceString(1194435)
        bLead = StringTable.GetResourceString(1193881)
        bFuncName = StringTable.GetResourceString(1194448)
        bPad4 = StringTable.GetResourceString(1194513)
        bArgC = StringTable.GetResourceString(1193917)
        bArgD = StringTable.GetResourceString(1193926)

        ' The same group formulas as in the first builder, now including the loaded bPad1, bPad2
        ' and bPad3.
        bGroupA = bStart & bPad3 & bArgA & bFunc & bOpen & bPad1 & bPad2
        bGroupB = bStart & bPad3 & bArgA & bOpen & bPad1 & bPad2
        bGroupC = bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgA
        bPartA = StringTable.GetResourceString(1191885)
        bPartB = StringTable.GetResourceString(1191948)
        bPartC = StringTable.GetResourceString(1191991)
        bPartD = StringTable.GetResourceString(1192034)
        bSegA = bGroupA & bPartA & StringTable.GetResourceString(1031096)
        bSegB = bGroupB & bPartB & bInner & StringTable.GetResourceString(1031096)
        bSegC = bLead & bGroupC & bPartD & bArgB
        bFormula = bSegA & bSegB & bSegC & bPartB & bGroupC
        ' The header is prepended last, as in the first builder, so the body must be complete
        ' before this line runs.
        bFormula = bFunc & bFuncName & bOpen & bPad1 & bPad2 & StringTable.GetResourceString(1031220) & bFormula

        cb.SetPosition(45, 105, 200)
        UnStack(40) = cb.WriteFont(StringTable.GetResourceString(301357))
        ' The formula button keeps ids 4170 and 5602 but is sized 230.
        UnStack(2) = cb.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1135276), 0, 4170, 5602, bFormula, 230, 0, fIterations)
        vT = 35
        ' rT is 192 here instead of 203, so the second label of every pair gets a different value
        ' from the first builder.
        rT = 192
        FillRangePair(UnStack(239), UnStack(240), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(241), UnStack(242), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(243), UnStack(244), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)

        bItemHeadA = StringTable.GetResourceString(1192077)
        bItemHeadB = StringTable.GetResourceString(1192140)
        bItemHeadC = StringTable.GetResourceString(1192183)
        bItemHeadD = StringTable.GetResourceString(1192226)
        bItem1 = bItemHeadA & bPad3 & bArgA & bArgB & bPad4 & bArgD & bFunc & bOpen & bPad1 & bPad2
        bItem2 = bItemHeadB & bPad3 & bFunc & bPad1 & bPad2 & bArgA & bArgB & bPad4 & bArgC & bArgD & bClose
        bItem3 = bItemHeadA & bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgB & bFunc & bPad4 & bArgC
        bItem4 = bItemHeadC & bStart & bPad3 & bOpen & bPad1 & bPad2 & bArgB & bPad4 & bArgC
        bItem5 = bItemHeadD & bStart & bOpen & bFunc & bArgA & bArgB & bPad4 & bArgC & bArgD & bLead & bClose
        ' Joins the five items with fragment 1031096 and adds no trailing fragment.
        bItems = bItem1 & StringTable.GetResourceString(1031096) & bItem2 & StringTable.GetResourceString(1031096) & bItem3 & StringTable.GetResourceString(1031096) & bItem4 & StringTable.GetResourceString(1031096) & bItem5
        bItems = bFunc & bFuncName & bOpen & bPad1 & bPad2 & StringTable.GetResourceString(1031220) & bItems

        ' The item list goes into slot 31 here; slot 33 is left untouched by this builder.
        UnStack(31) = cb.AddButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1135276), 0, 4171, 5603, bItems, 380, 0, fIterations)
        UnStack(6) = cb.CalcRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1193997), StringTable.GetResourceString(2701), 351, 5605, "", 270, 0, fIterations)
        UnStack(7) = cb.CalcRange(Pass2023.Enums._RangeType.N_GE5_100s, StringTable.GetResourceString(916871), StringTable.GetResourceString(2708), 1936, 5604, "", 270, 0, fIterations)
        FillRangePair(UnStack(245), UnStack(246), vT, rT, StringTable.GetResourceString(1194036), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(247), UnStack(248), vT, rT, StringTable.GetResourceString(1193935), StringTable.GetResourceString(1192419), cb)
        FillRangePair(UnStack(249), UnStack(250), vT, rT, StringTable.GetResourceString(1192850), StringTable.GetResourceString(1192419), cb)
        ' Appends fragment 1192269 after bSuffix. The first builder ends with bSuffix, which is
        ' empty there.
        sDateModi = bPrefix & bMid1 & StringTable.GetResourceString(1031096) & bMid2 & bSuffix & StringTable.GetResourceString(1192269)
        ' Produces three sections separated by fragment 1031096: bRefPrefix with bRefB, bRefPrefix
        ' with bRefA, and bRefA with bRefB.
        sDateOutput = bRefPrefix & bRefB & StringTable.GetResourceString(1031096) & bRefPrefix & bRefA & StringTable.GetResourceString(1031096) & bRefA & bRefB
    End Sub

    ''' <summary>
    ''' Adds two labels to the shared context and returns each label's result string through sFirst
    ''' and sSecond. Callers pass adjacent UnStack slots, so each call fills two slots.
    ''' </summary>
    Private Sub FillRangePair(ByRef sFirst As String, ByRef sSecond As String, ByVal iFirst As Integer, ByVal iSecond As Integer, ByRef sText1 As String, ByRef sText2 As String, ByRef cbA As PanelBuilder.PanelContext)
        ' The first label is added before EndUpdate and the second after it; BeginUpdate is called
        ' last, after both labels.
        sFirst = cbA.AddLabel(sText1, iFirst)
        cbA.EndUpdate()
        sSecond = cbA.AddLabel(sText2, iSecond)
        cbA.BeginUpdate()
    End Sub
End Module
