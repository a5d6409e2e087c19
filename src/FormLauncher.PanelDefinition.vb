' Turns a panel item's text definition into per-option child state tables and then applies those
' tables to the form's controls. ParsePanelDefinition splits the spec into an optional XHide list,
' an optional child type and one value list per option. It gives every option the same child index
' list with a state of 1, 0 or -1 per child, and records the item as a parent on each listed
' child. RefreshPanelState walks the current option's list and merges each child's state with the
' states of all its parents. It then updates the child's controls and recurses, with
' SwapEnabledStates overriding and restoring child tables around that recursion.
#Region "Imports"
Option Strict Off
Option Explicit On
Imports System.Math
#End Region

Partial Friend Module FormLauncher

    'Routine replaces old ParseFrm Ver6 and earlier
    Public Sub ParsePanelDefinition(ByRef Spec As String, ByRef ItemNum As Integer,
                           ByRef PanelObj() As PanelObjects.PanelObjType)

        ' Fills PanelObj(ItemNum) from Spec: XHideFlag, XHide and NumXHide from an optional
        ' leading section, ChildType from an optional marked first part, and NChild with one
        ' ChildIndex table per option. It also appends ItemNum to the Parent list of every child
        ' it names. The parent lists of other items are grown in place, so every index named in
        ' Spec must already be a valid PanelObj subscript.
        Dim SpecToParse As String
        Dim Temp() As String
        Dim ChildTemp() As String
        Dim DefTemp() As String '<v7.0.1p>
        Dim Length As Integer
        Dim Q As Integer
        Dim I As Integer

        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        Dim Index As Integer
        Dim P As Integer
        Dim IndexChild As Short
        Dim Number As Integer

        Dim TempA() As String
        Dim ValTemp As Double
        Dim AA() As Double
        Dim I1 As Integer

        Dim B() As Double
        ' Collects the child indices of all options in one flat list starting at B(1); B(0) is
        ' never written, and the combined count across all options must stay within 5000.
        B = New Double(5000) {}

        'Check for XHide options <v7.0.2q>
        P = SeriesSpecParser.FindParseBreaks_V10(Spec, Chr(16), Temp) '<v10.6v>
        ' Exactly two parts separated by Chr(16) means the first part is an XHide list and the
        ' second the real definition; any other count leaves the whole Spec to be parsed, with no
        ' XHide data set.
        If P = 2 Then
            SpecToParse = Trim$(Temp(2))
            K = SeriesSpecParser.FindValueBreaks(Trim$(Temp(1)), TempA) '<v10.6v>
            ' XHideFlag is set once the list has any entries, even if none of them is numeric;
            ' NumXHide then ends as 0 and RefreshPanelState's XHide loops find nothing.
            If K >= 1 Then
                PanelObj(ItemNum).XHideFlag = True
                ReDim PanelObj(ItemNum).XHide(K)
                J = 0
                For I1 = 1 To K
                    If IsNumeric(TempA(I1)) Then
                        J = J + 1
                        ' Only numeric entries are kept, sign dropped, packed from XHide(1) so
                        ' non-numeric ones leave no gaps; for example entries 4, x and -7 keep 4
                        ' and 7 with NumXHide = 2.
                        PanelObj(ItemNum).XHide(J) = Abs(Val(TempA(I1)))
                    End If
                Next I1
                PanelObj(ItemNum).NumXHide = J '<v7.0.5g><v10.3c>
                ' Shrinks XHide to the kept count, since it was sized for all K entries.
                ReDim Preserve PanelObj(ItemNum).XHide(PanelObj(ItemNum).NumXHide)
            End If
        Else
            SpecToParse = Trim$(Spec)
        End If

        'Find number of parsing breaks
        If Len(SpecToParse) = 0 Then
            ' An empty definition leaves the item with no children; ChildIndex, ChildType and the
            ' parent links of other items are not touched, while any XHide data set above stays.
            PanelObj(ItemNum).NChild = 0
            Exit Sub
        End If


        ' Each Chr(155)-separated part is one option's child list, so NChild is the option count
        ' that RefreshPanelState later indexes with CurrentOption.
        PanelObj(ItemNum).NChild = SeriesSpecParser.FindParseBreaks_V10(SpecToParse, Chr(155), ChildTemp)

        'Allocate memory for child index variables
        ReDim PanelObj(ItemNum).ChildIndex(PanelObj(ItemNum).NChild) '<v110r9>

        'Look for DDL instructions <v10.3c> <v7.0.1p>
        If PanelObj(ItemNum).NChild > 0 Then '<v110r9>
            ' A leading ChrW(14814) marks the first part as the child type rather than an option.
            ' It is removed and the remaining options are shifted down to start at 1.
            If Left(SpecToParse, 1) = ChrW(14814) Then '<v113ac>
                'Find Child Type
                NumberFormatter.ReplaceToken(ChildTemp(1), ChrW(14814)) '<v113ac>
                NumberFormatter.ReplaceToken(ChildTemp(1), ChrW(14811)) '<v113ac>
                ' Val reads the leading number of what remains of the first part after the
                ' ReplaceToken calls; text that does not start with a number gives ChildType 0.
                PanelObj(ItemNum).ChildType = Val(ChildTemp(1))
                PanelObj(ItemNum).NChild = PanelObj(ItemNum).NChild - 1
                ' DefTemp is a scratch copy so ChildTemp can be rebuilt with the option lists at
                ' 1..NChild, the layout both passes below expect.
                ReDim DefTemp(PanelObj(ItemNum).NChild)
                For I = 1 To PanelObj(ItemNum).NChild
                    DefTemp(I) = ChildTemp(I + 1)
                Next I
                ReDim ChildTemp(PanelObj(ItemNum).NChild)
                For I = 1 To PanelObj(ItemNum).NChild
                    ChildTemp(I) = DefTemp(I)
                Next I
            Else
                PanelObj(ItemNum).ChildType = 0
            End If
        End If

        'Read child variables
        Q = 0
        ' First pass: gather every index named by any option. Abs drops the sign, so a child
        ' marked with a minus sign in one option and named plainly in another yields the same
        ' index.
        For I = 1 To PanelObj(ItemNum).NChild
            Length = SeriesSpecParser.FindValueBreaks(ChildTemp(I), Temp) '<v10.6v>
            'Look for child variables
            For J = 1 To Length
                Q = Q + 1
                ' Index is an Integer, so a fractional value is rounded on assignment and reaches
                ' B as a whole number.
                Index = Abs(Val(Temp(J)))
                B(Q) = Index
            Next J
        Next I

        ReDim Preserve B(Q)
        ' ComputeUniqueRanks returns Number and AA(1..Number), which become the one child list
        ' shared by all options; the second pass finds each named value's position in AA through
        ' LocateChildValue.
        DataFileUtils.ComputeUniqueRanks(Q, B, Number, AA) '<v10.6v>

        ' Second pass: every option gets the full list in AA order with state 1, then only the
        ' entries it names are changed. For example, with AA holding 3, 4 and 5, an option written
        ' as 3 and -5 gets states 0, 1, -1, and an option written as 4 gets 1, 0, 1.
        For I = 1 To PanelObj(ItemNum).NChild
            With PanelObj(ItemNum).ChildIndex(I) '<v110r9>
                Length = SeriesSpecParser.FindValueBreaks(ChildTemp(I), Temp) '<v10.6v>
                .NItem = Number
                ReDim .Item(Number)
                For J = 1 To Number
                    .Item(J).Index = AA(J)
                    .Item(J).Enabled = 1
                Next J
                For J = 1 To Length
                    ValTemp = Val(Temp(J))
                    ' A negative value sets state -1 and a non-negative one sets 0;
                    ' RefreshPanelState treats -1 as hidden, 0 as shown but disabled, and 1 as
                    ' enabled. Naming a child twice in one option keeps the last state written.
                    If ValTemp < 0 Then ValTemp = -ValTemp : P = RankSearch.LocateChildValue(Number, AA, ValTemp) : .Item(P).Enabled = -1 Else P = RankSearch.LocateChildValue(Number, AA, ValTemp) : .Item(P).Enabled = 0 '<v110p>
                Next J
            End With
        Next I

        'Find all parents <v7.0.1r>

        IndexChild = ItemNum
        ' Only option 1 is read because every option carries the same index list, so it names
        ' every child this item can affect.
        For J = 1 To 1
            For K = 1 To PanelObj(ItemNum).ChildIndex(J).NItem
                L = PanelObj(ItemNum).ChildIndex(J).Item(K).Index
                With PanelObj(L)
                    ' Parent grows one slot at a time; MParent tracks the allocated upper bound
                    ' and NParent the used count, so entries 1..NParent are the valid parents.
                    If (.NParent >= .MParent) Then
                        .MParent = .MParent + 1
                        ReDim Preserve .Parent(.MParent) '<v110q>
                    End If
                    ' No duplicate check is made, so parsing the same item again appends ItemNum a
                    ' second time, and RefreshPanelState then evaluates that parent twice.
                    .NParent = .NParent + 1
                    I = .NParent
                    .Parent(I).Index = IndexChild
                End With
            Next K
        Next J

    End Sub

    ''' <summary>
    ''' Flag 0 saves every Enabled state of ChildIndex into WorkSaveChildEnabled(1..NItem) and sets
    ''' them all to FlagToSet; any other Flag copies the saved states back. A restore therefore
    ''' needs a prior save on the same array with the same NItem, and RefreshPanelState pairs the
    ''' two calls around a recursive refresh.
    ''' </summary>
    Public Sub SwapEnabledStates(ByRef Flag As Integer, ByRef FlagToSet As Integer, ByRef ChildIndex As PanelObjects.ChildIndexType, ByRef WorkSaveChildEnabled() As Integer)

        Dim I As Integer

        If Flag = 0 Then
            ReDim WorkSaveChildEnabled(ChildIndex.NItem)
            For I = 1 To ChildIndex.NItem
                WorkSaveChildEnabled(I) = ChildIndex.Item(I).Enabled
                ChildIndex.Item(I).Enabled = FlagToSet
            Next I
        Else
            For I = 1 To ChildIndex.NItem
                ChildIndex.Item(I).Enabled = WorkSaveChildEnabled(I)
            Next I
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the state of every child listed in ItemNumber's current option, writes it to the
    ''' child's Enabled and Disabled fields, updates the child's controls on PanelFrm and refreshes
    ''' the child's own children in turn. CurrentOption picks which ChildIndex table applies, so it
    ''' must already be set for ItemNumber and, apart from the check and radio types that set it
    ''' below, for each child that has children.
    ''' </summary>
    Public Sub RefreshPanelState(ByRef ItemNumber As Short, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef PanelFrm As Pass2023.PanelFrm) '<v7.0w>

        Dim Child1 As Integer
        Dim Child2 As Short
        Dim Parent1 As Integer
        Dim Parent2 As Short
        Dim I As Integer
        Dim J As Integer
        Dim JJ As Integer
        Dim ChildEnabled As Integer
        Dim WorkSaveChildEnabled() As Integer
        Dim XHideFlag As Boolean '<v7.0.2q>
        Dim Ptr As Integer '<v7.0.2q>

        ' Item 0, an item with no option selected, or one with no option tables has nothing to
        ' propagate.
        If ItemNumber = 0 Then Exit Sub

        'Disable children if disabled flag set
        If PanelObj(ItemNumber).CurrentOption = 0 Then Exit Sub
        If PanelObj(ItemNumber).NChild = 0 Then Exit Sub
        ' From here on a runtime error skips to the next statement instead of stopping, so a
        ' missing control or out-of-range subscript leaves that step undone and the refresh
        ' carries on.
        On Error Resume Next '<v6.0p>

        ' Colours are picked with Abs(state): index 0 for a disabled child (0) and index 1 for
        ' both enabled (1) and hidden (-1). FromOle turns these values into system colours.
        Dim DisplayBG(1) As Integer '<v7.0s>
        Dim DisplayFG(1) As Integer '<v7.0s>
        DisplayBG(0) = &H8000000F '<v7.0s>
        DisplayFG(0) = &H80000011 '<v7.0s>
        DisplayBG(1) = &H80000005 '<v7.0s>
        DisplayFG(1) = &H80000012 '<v7.0s>

        For Child1 = 1 To PanelObj(ItemNumber).ChildIndex(PanelObj(ItemNumber).CurrentOption).NItem
            Child2 = PanelObj(ItemNumber).ChildIndex(PanelObj(ItemNumber).CurrentOption).Item(Child1).Index

            'Mod Start <v7.0.2q>
            XHideFlag = False
            ' When ItemNumber itself is hidden, children in its XHide list are skipped by zeroing
            ' Child2, so their state and controls are left exactly as they were.
            If PanelObj(ItemNumber).Enabled = -1 Then
                If PanelObj(ItemNumber).XHideFlag Then
                    For Ptr = 1 To PanelObj(ItemNumber).NumXHide
                        If (Child2 = PanelObj(ItemNumber).XHide(Ptr)) Then
                            Child2 = 0
                            XHideFlag = True
                            Exit For
                        End If
                    Next Ptr
                End If
            End If
            'Mod End <v7.0.2q>

            If Child2 > 0 Then
                ' Starts from the state this item's current option assigns to the child; Disabled
                ' records whether that state is anything other than 1, before parents are taken
                ' into account.
                ChildEnabled = PanelObj(ItemNumber).ChildIndex(PanelObj(ItemNumber).CurrentOption).Item(Child1).Enabled

                'Find if parents will disable
                If ChildEnabled <> 1 Then PanelObj(Child2).Disabled = 1 Else PanelObj(Child2).Disabled = 0 '<v110p>

                'Cycle through all parents of this child
                For J = 1 To PanelObj(Child2).NParent
                    ' Every recorded parent is checked, ItemNumber included, so a child shared by
                    ' several items ends with a state that depends on all of them.
                    Parent2 = PanelObj(Child2).Parent(J).Index '<v110q>
                    ' A parent that is itself disabled or hidden passes its own state straight to
                    ' the child, overwriting whatever earlier parents set, unless the child is in
                    ' that parent's XHide list.
                    If PanelObj(Parent2).Enabled <> 1 Then '<v110p>
                        'If parent not enabled then needs to be disabled
                        XHideFlag = False '<v7.2.5g>
                        If PanelObj(Parent2).XHideFlag Then
                            For Ptr = 1 To PanelObj(Parent2).NumXHide  '<v10.3c>
                                If (Child2 = PanelObj(Parent2).XHide(Ptr)) Then XHideFlag = True : Exit For '<v7.0.2q>
                            Next Ptr
                        End If
                        If Not XHideFlag Then ChildEnabled = PanelObj(Parent2).Enabled '<v7.0.5g>
                    Else
                        ' An enabled parent only makes the child stricter, using its entry for the
                        ' child in its own current option: a child at 1 takes a 0 or -1 entry, a
                        ' child at 0 becomes -1 on a -1 entry, and a child at -1 stays. For
                        ' example, a child at 1 that another enabled parent marks 0 ends at 0,
                        ' disabled but visible.
                        Parent1 = PanelObj(Parent2).CurrentOption
                        For JJ = 1 To PanelObj(Parent2).ChildIndex(Parent1).NItem
                            If Child2 = PanelObj(Parent2).ChildIndex(Parent1).Item(JJ).Index Then '<v110p>
                                If ChildEnabled = 1 Then
                                    If PanelObj(Parent2).ChildIndex(Parent1).Item(JJ).Enabled <> 1 Then '<v110p>
                                        XHideFlag = False '<v7.2.5g>
                                        ' Here the XHide exemption applies only when both this
                                        ' parent and ItemNumber have XHideFlag set.
                                        If PanelObj(Parent2).XHideFlag And PanelObj(ItemNumber).XHideFlag Then '<v7.0.2q>
                                            For Ptr = 1 To PanelObj(Parent2).NumXHide '<v10.3c>
                                                If (Child2 = PanelObj(Parent2).XHide(Ptr)) Then XHideFlag = True : Exit For '<v7.0.2q>
                                            Next Ptr
                                        End If
                                        If XHideFlag = False Then ChildEnabled = PanelObj(Parent2).ChildIndex(Parent1).Item(JJ).Enabled '<v110p><v7.0.8f>
                                        Exit For
                                    Else
                                        Exit For
                                    End If
                                ElseIf ChildEnabled = 0 Then '<v110p>
                                    If PanelObj(Parent2).ChildIndex(Parent1).Item(JJ).Enabled = -1 Then '<v110p>
                                        ChildEnabled = -1 '<v7.0.6e>
                                    End If
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next JJ
                    End If
                Next J

                ' The page's AnyHiddenObj is set when the new state is hidden or when the child
                ' becomes more visible than its previous Enabled (0 or -1 to 1, -1 to 0); staying
                ' put or dropping from 1 to 0 does not set it. The comparison needs the old
                ' Enabled, so it must run before the new state is stored. Page + 1 is the
                ' BackPanel subscript.
                If ChildEnabled = -1 Then
                    PanelFrm.PanelLayout.BackPanel(PanelObj(Child2).Page + 1).AnyHiddenObj = True '<v101d>
                ElseIf ChildEnabled = 1 And PanelObj(Child2).Enabled = -1 Then '<v110p>
                    PanelFrm.PanelLayout.BackPanel(PanelObj(Child2).Page + 1).AnyHiddenObj = True '<v101d>
                ElseIf ChildEnabled = 1 And PanelObj(Child2).Enabled = 0 Then '<v110p>'<v7.0p>
                    PanelFrm.PanelLayout.BackPanel(PanelObj(Child2).Page + 1).AnyHiddenObj = True '<v101d>'<v7.0p>
                ElseIf ChildEnabled = 0 And PanelObj(Child2).Enabled = -1 Then '<v7.0p>
                    PanelFrm.PanelLayout.BackPanel(PanelObj(Child2).Page + 1).AnyHiddenObj = True '<v101d>'<v7.0p>
                End If

                ' A TrialDisable child that would be enabled or disabled is forced to 0 and sets
                ' AnyTrialDisable; a hidden one stays hidden and clears it, so the form flag
                ' reflects the last TrialDisable child processed.
                If PanelObj(Child2).TrialDisable Then '<v7.0.8b>
                    If ChildEnabled <> -1 Then '<v110p>
                        PanelFrm.AnyTrialDisable = True '<v101d>
                        ChildEnabled = 0 '<v110p>
                    Else
                        PanelFrm.AnyTrialDisable = False '<v101d>
                    End If
                End If

                'Set values
                PanelObj(Child2).Enabled = ChildEnabled
                'Disable any children of this child

                For I = 1 To PanelObj(Child2).NumControls
                    ' The new state is stored before the controls are updated so the recursive
                    ' refreshes below see this child, as a parent of its own children, in its new
                    ' state. Each control of the child is then handled by its type.
                    Select Case PanelObj(Child2).ControlType(I)
                        Case 0 'COMBOBOX = 0
                            PanelFrm.Combobox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            ' Enabled follows state <> 0 and Visible follows state <> -1: 1 is
                            ' enabled and shown, 0 is shown but disabled, -1 is hidden.
                            PanelFrm.Combobox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Combobox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            ' For a disabled or hidden child, its current option table is
                            ' overwritten with the child's state for the recursive refresh and
                            ' restored afterwards, so grandchildren inherit the state without
                            ' losing their configured table. WorkSaveChildEnabled is local to each
                            ' call, so nested save and restore pairs do not clash.
                            If ChildEnabled <> 1 Then '<v7.0.2t><v110p><v7.0.9c>
                                If PanelObj(Child2).NChild > 0 Then
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                End If
                            Else
                                ' For an enabled child the recursion uses its table as configured;
                                ' a child with no options returns at once from the NChild check.
                                RefreshPanelState(Child2, PanelObj, PanelFrm)
                            End If
                        Case 1
                            PanelFrm.Combobox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Combobox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Combobox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If PanelObj(Child2).NChild > 0 Then '<v110r9>
                                If ChildEnabled <> 1 Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        Case 2
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If (PanelObj(Child2).NChild > 0) Then
                                If (ChildEnabled <> 1) Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        Case 3 '<v7.18b>
                            PanelFrm.Checkbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Checkbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            ' CurrentOption follows the control's stored value, Values2(0) + 1, so
                            ' stored value 0 selects option 1 and 1 selects option 2 before the
                            ' recursion reads the table.
                            PanelObj(Child2).CurrentOption = PanelObj(Child2).Values2(0) + 1 '<v7.0.54h>
                            If ChildEnabled <> 1 Then '<v110p><v7.0.9c>
                                If (PanelObj(Child2).NChild > 0) Then
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                End If
                            Else
                                Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                            End If
                        ' Handled like type 3 but for RadioButton1; neither type sets a back
                        ' colour or touches Label1.
                        Case 16 '<v7.18b>
                            PanelFrm.RadioButton1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.RadioButton1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelObj(Child2).CurrentOption = PanelObj(Child2).Values2(0) + 1 '<v7.0.54h>
                            If ChildEnabled <> 1 Then '<v110p><v7.0.9c>
                                If (PanelObj(Child2).NChild > 0) Then
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                End If
                            Else
                                Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                            End If
                        Case 4
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If (PanelObj(Child2).NChild > 0) Then
                                If (ChildEnabled <> 1) Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        Case 19
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If (PanelObj(Child2).NChild > 0) Then
                                If (ChildEnabled <> 1) Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        Case 5
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If (PanelObj(Child2).NChild > 0) Then
                                If (ChildEnabled <> 1) Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        Case 6
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            If ChildEnabled <> 1 Then '<v110p>
                                PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            Else
                                ' An enabled label uses its own LblColor when one is set,
                                ' otherwise the default foreground; disabled and hidden labels
                                ' always take the colour table entry at Abs(state).
                                If PanelObj(Child2).LblColor = 0 Then
                                    PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s><v7.18p>
                                Else
                                    PanelFrm.Label1(Child2).ForeColor = PanelBuilder.GetColorForCode(PanelObj(Child2).LblColor) '<v110m4>
                                End If
                            End If
                        ' Types 7 and 10 update their controls only and never recurse, so children
                        ' attached to such an item are not refreshed from here.
                        Case 7
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1  '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                        Case 8
                            PanelFrm.Textbox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Textbox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Textbox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1  '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                            If (PanelObj(Child2).NChild > 0) Then
                                If (ChildEnabled <> 1) Then '<v110p><v7.0.9c>
                                    Call SwapEnabledStates(0, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                    Call SwapEnabledStates(1, ChildEnabled, PanelObj(Child2).ChildIndex(PanelObj(Child2).CurrentOption), WorkSaveChildEnabled)
                                Else
                                    Call RefreshPanelState(Child2, PanelObj, PanelFrm)
                                End If
                            End If
                        ' Types 9 and 13 change no control, though the child's stored state above
                        ' is still updated.
                        Case 9
                        Case 10
                            PanelFrm.Picturebox1(Child2).BackColor = System.Drawing.ColorTranslator.FromOle(DisplayBG(Abs(ChildEnabled))) '<v7.0s>
                            PanelFrm.Picturebox1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Picturebox1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            PanelFrm.Label1(Child2).Visible = ChildEnabled <> -1  '<v7.2.5p>
                            PanelFrm.Label1(Child2).ForeColor = System.Drawing.ColorTranslator.FromOle(DisplayFG(Abs(ChildEnabled))) '<v7.0s>
                        Case 11
                            PanelFrm.Button1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Button1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                        Case 12 '<v7.0m><v7.2.6e><v7.2.8s>
                            ' A caption containing # selects HeadingPanel1 to carry the state,
                            ' otherwise HeadingPanel2.
                            If InStr(PanelObj(Child2).LblCaption, "#") <> 0 Then
                                PanelFrm.HeadingPanel1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                                PanelFrm.HeadingPanel1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            Else
                                PanelFrm.HeadingPanel2(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                                PanelFrm.HeadingPanel2(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            End If


                        Case 13
                        Case 14
                            PanelFrm.Button1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Button1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                        Case 15 '<v6.3k>
                            PanelFrm.Button2(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Button2(Child2).Visible = ChildEnabled <> -1 '<v110p>
                        Case 18 '<v7.0.54p>
                            PanelFrm.ButtonMV1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.ButtonMV1(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            ' Each ButtonMV control is raised to the front only when it is shown.
                            If PanelFrm.ButtonMV1(Child2).Visible Then PanelFrm.ButtonMV1(Child2).BringToFront() '<v8.3a>
                            PanelFrm.ButtonMV2(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.ButtonMV2(Child2).Visible = ChildEnabled <> -1 '<v110p>
                            If PanelFrm.ButtonMV2(Child2).Visible Then PanelFrm.ButtonMV2(Child2).BringToFront()
                        Case 23
                            PanelFrm.Button1(Child2).Enabled = ChildEnabled <> 0 '<v110p>
                            PanelFrm.Button1(Child2).Visible = ChildEnabled <> -1 '<v110p>

                    End Select
                Next I

            End If
        Next Child1
    End Sub


End Module
