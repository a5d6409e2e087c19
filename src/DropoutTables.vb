' Builds a dropout-inflation section for a statistical report, along with small helpers for report
' text, hold limits, group header blocks and growing 2-D arrays. A caller sets up a DropoutType
' with one of its Configure overloads and feeds it sample sizes through RecordN, RecordNPair,
' RecordNTriple or RecordGroupSet as results are produced. It then calls WriteResults, which
' inflates each stored size by dividing by one minus the percentage, and writes the table, the
' definitions block and the notes through ArgumentBridge. Configure must run first: it decides
' whether the report is shown, sizes the N matrix and sets the flags that control duplicate
' removal. Every Record method and WriteResults return at once when the report is off, and sizes
' that are not numeric travel through all steps as the MissingValue sentinel. The remaining
' structures are data holders, several of which expose the same three tables under many alias
' property names.
Imports Microsoft.VisualBasic.CompilerServices
Imports Pass2023.Enums

''' <summary>
''' The module holds no fields of its own apart from the MissingValue constant, so its helper Subs
''' keep no state between calls; DropoutType values carry all the state used by the dropout table.
''' </summary>
Module DropoutTables

    ''' <summary>
    ''' Sentinel stored wherever a size was not numeric. Every arithmetic step below tests for it
    ''' before adding or subtracting, and AdjustForDropout returns it unchanged, so it passes
    ''' through inflation and sums instead of being mixed with real sizes. Exact equality tests
    ''' against it work because it is only ever assigned, never computed.
    ''' </summary>
    Private Const MissingValue As Double = -1.7E+308

    ''' <summary>
    ''' Replaces Dest.Text with the source value and then sends it through up to five formatting
    ''' passes, one for each non-empty setting in Properties, in a fixed order. Each pass works on
    ''' the output of the one before it. Each pass calls NumberFormatter.BuildIndexedLabel twice
    ''' with two different string-table keys and the same setting value. A DBNull source leaves Dest
    ''' untouched, including its old text, and no setting is applied.
    ''' </summary>
    Public Sub ApplyLineText(ByRef Dest As PlotStructures.TextLineStructure, ByRef Src As Object, ByRef Properties As PanelObjects.StringSetB)

        If Not IsDBNull(Src) Then
            ' CStr of the source replaces whatever text Dest had, and the passes below then edit
            ' this new text rather than the old one.
            Dest.Text = CStr(Src)
            ' Len returns 0 for an empty string and for Nothing, so an unset setting is skipped
            ' the same way as an empty one.
            If Len(Properties.BeforeDecimalPlaceSetting) > 0 Then
                ' The second call of each pair works on the output of the first; swapping the two
                ' keys, or reordering the five blocks, may change the final text.
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(259998), Properties.BeforeDecimalPlaceSetting)
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(265413), Properties.BeforeDecimalPlaceSetting)
            End If
            If Len(Properties.FirstDecimalPlaceSetting) > 0 Then
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(260005), Properties.FirstDecimalPlaceSetting)
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(265464), Properties.FirstDecimalPlaceSetting)
            End If
            If Len(Properties.SigFigsSetting) > 0 Then
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(260089), Properties.SigFigsSetting)
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(265191), Properties.SigFigsSetting)
            End If
            If Len(Properties.LargeValuesSetting) > 0 Then
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(260152), Properties.LargeValuesSetting)
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(265235), Properties.LargeValuesSetting)
            End If
            If Len(Properties.SmallValuesSetting) > 0 Then
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(260012), Properties.SmallValuesSetting)
                Dest.Text = NumberFormatter.BuildIndexedLabel(1, Dest.Text, StringTable.GetResourceString(265515), Properties.SmallValuesSetting)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies optional minimum and maximum hold limits from Src into Dest. Each limit gets an
    ''' active flag: -1 (the integer value of True in Visual Basic) when its text is present, 0
    ''' otherwise. When a limit is absent only its flag is cleared, and the minimum or maximum
    ''' already in Dest stays as it was, so readers must check the flag before trusting the value.
    ''' </summary>
    Public Sub ApplyHoldLimits(ByRef Dest As ConfigValues.GetValueSelectType, ByRef Src As PlotStructures.RefStructure)

        ' Len treats both an empty and an unset string as length 0, so either one means no minimum
        ' limit.
        If Len(Src.MinHold) > 0 Then
            Dest.minactive = -1
            Dest.minimum = MathHelper.ParseValue(Src.MinHold)
        Else
            Dest.minactive = 0
        End If
        If Len(Src.MaxHold) > 0 Then
            Dest.maxactive = -1
            Dest.maximum = MathHelper.ParseValue(Src.MaxHold)
        Else
            Dest.maxactive = 0
        End If

    End Sub

    ''' <summary>
    ''' Writes a titled list as its own report block. GroupItems(0) is the title, items 1 to N
    ''' become lines, and blank or whitespace-only items are skipped. Nothing at all is written when
    ''' N is 0 or less. The title kind passed to ApplyReportSettings depends on the title text and
    ''' AlternateTitle. When Globals.ShowDetails is 0, a second fixed block follows the first.
    ''' </summary>
    Public Sub WriteGroupHeader(ByRef N As Integer, ByRef GroupItems() As String, ByRef HeProperties As PanelObjects.HeType, Optional ByVal AlternateTitle As Boolean = False)
        Dim i As Integer

        If N > 0 Then

            ' The title and lines are added between ApplyPageStyle and ApplyReportSettings. Every
            ' block writer in this module keeps this same order.
            ArgumentBridge.ApplyPageStyle(1, 0)
            ' ReDim Preserve resizes the caller's own array, since it is passed ByRef, to upper
            ' bound N. This drops any items past N or adds empty ones, so the loop below never
            ' runs past the end.
            ReDim Preserve GroupItems(N)

            ' The title is written even when it is blank; only items 1 to N are tested for blank
            ' text.
            ArgumentBridge.SetReportTitle(GroupItems(0), 0, HeProperties)

            For i = 1 To N
                If Len(Trim(GroupItems(i))) > 0 Then
                    ' Only the blank test uses Trim; the item text itself is passed on untrimmed,
                    ' unlike WriteRulerSection, which trims it.
                    ArgumentBridge.AddReportLine(GroupItems(i), 0, HeProperties, False, "", StringTable.GetResourceString(71756), 3)
                End If
            Next i

            ' Chooses among three title kinds: Kind0 when the title equals one particular
            ' string-table entry, Kind4 when AlternateTitle is set, and Kind2 otherwise. The
            ' string comparison is tested first, so it wins over AlternateTitle.
            If GroupItems(0) = StringTable.GetResourceString(87650) Then
                ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            ElseIf AlternateTitle Then
                ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind4, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            Else
                ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind2, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            End If

            ' When ShowDetails is 0, a second block with its own title, one line and definition
            ' text is written after the group block. ApplyReportSettings with Kind0 follows it.
            If Globals.ShowDetails = 0 Then
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(288055), 0, HeProperties)
                ArgumentBridge.AddReportLine(StringTable.GetResourceString(16688), 0, HeProperties, False, "", StringTable.GetResourceString(71756), 3)
                ArgumentBridge.AddDefinitionParts(Globals.ReportPrefix & StringTable.GetResourceString(288072) & Globals.LicenseStatus.ReportSuffix, HeProperties, 3)
                ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a block titled with StatResultsVariable that lists GroupItems 1 to NumGroupSets,
    ''' trimmed, skipping blank items. Nothing is written when NumGroupSets is 0 or less. As in
    ''' WriteGroupHeader, the caller's GroupItems array is resized to upper bound NumGroupSets
    ''' before the loop, so extra items are dropped and missing ones become empty.
    ''' </summary>
    Public Sub WriteRulerSection(ByRef n As Integer, ByRef StatResultsVariable As String, ByRef Count As Integer, ByRef Gap As Integer, ByRef GroupItems() As String, ByRef NumGroupSets As Integer, ByRef GroupSet As Integer, ByRef Ruler As PanelObjects.RulerType, ByRef RulerString As String, ByRef HeProperties As PanelObjects.HeType)
        Dim i As Integer

        If NumGroupSets > 0 Then

            ArgumentBridge.ApplyPageStyle(1, 0)
            ReDim Preserve GroupItems(NumGroupSets)
            ArgumentBridge.SetReportTitle(StatResultsVariable, 0, HeProperties)

            For i = 1 To NumGroupSets
                If Len(Trim(GroupItems(i))) > 0 Then
                    ArgumentBridge.AddReportLine(Trim(GroupItems(i)), 0, HeProperties, False, "", StringTable.GetResourceString(71756), 0)
                    ' A table row break follows each non-blank item, including the last one, but
                    ' only when there is more than one item; a single item gets none.
                    If NumGroupSets > 1 Then
                        ArgumentBridge.StartTableRow(HeProperties)
                    End If
                End If
            Next i

            ' Cleared before ApplyReportSettings so that call sees it as False. Because
            ' HeProperties is passed ByRef, the flag stays False for later blocks unless something
            ' sets it again.
            HeProperties.AutoReport.KeepReportTogetherOnOnePage = False
            ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
        End If
    End Sub

    ''' <summary>
    ''' Reallocates a 2-D Object array to upper bounds (x, y) and keeps the overlapping contents. A
    ''' clone is taken first because ReDim without Preserve replaces Frequencies with a new empty
    ''' array, and Preserve cannot be used since it only lets the last dimension change. The clone
    ''' is shallow, so the copied cells refer to the same objects as before. Only indices 1 and up
    ''' are copied in both dimensions, so row 0 and column 0 of the result are Nothing. Shrinking
    ''' drops the cells beyond the new bounds. A Nothing array is simply allocated.
    ''' </summary>
    Public Sub ResizeObjectArray(ByVal x As Integer, ByVal y As Integer, ByRef Frequencies(,) As Object)
        Dim NumRows, NumCol, i, j As Integer

        If Not Frequencies Is Nothing Then

            Dim HoldFrequencies(,) As Object
            ' These are upper bounds, not lengths: an array declared (5, 7) gives 5 and 7 here.
            NumRows = Frequencies.GetUpperBound(0)
            NumCol = Frequencies.GetUpperBound(1)
            HoldFrequencies = Frequencies.Clone

            ReDim Frequencies(x, y)

            ' The copy range is the smaller bound in each dimension. For example, old bounds (10,
            ' 4) and new bounds (6, 8) copy cells 1 to 6 by 1 to 4, and all other cells stay
            ' Nothing.
            NumRows = MathHelper.Min2(NumRows, x)
            NumCol = MathHelper.Min2(NumCol, y)

            For i = 1 To NumRows
                For j = 1 To NumCol
                    Frequencies(i, j) = HoldFrequencies(i, j)
                Next j
            Next i

        Else

            ReDim Frequencies(x, y)

        End If

    End Sub

    ''' <summary>
    ''' Same steps as ResizeObjectArray, applied to String arrays. Newly added cells, and row 0 and
    ''' column 0, come back as Nothing rather than empty strings, so callers that concatenate or
    ''' compare them should allow for Nothing.
    ''' </summary>
    Public Sub ResizeStringArray(ByVal x As Integer, ByVal y As Integer, ByRef Frequencies(,) As String)
        Dim NumRows, NumCol, i, j As Integer

        If Not Frequencies Is Nothing Then

            Dim HoldFrequencies(,) As String
            NumRows = Frequencies.GetUpperBound(0)
            NumCol = Frequencies.GetUpperBound(1)
            HoldFrequencies = Frequencies.Clone

            ReDim Frequencies(x, y)

            NumRows = MathHelper.Min2(NumRows, x)
            NumCol = MathHelper.Min2(NumCol, y)

            For i = 1 To NumRows
                For j = 1 To NumCol
                    Frequencies(i, j) = HoldFrequencies(i, j)
                Next j
            Next i

        Else

            ReDim Frequencies(x, y)

        End If

    End Sub

    ''' <summary>
    ''' Grows the 2-D array only when a requested upper bound exceeds the current one. Each
    ''' dimension that is too small grows by its step (CellChangeNumC or CellChangeNumR, 100 by
    ''' default), and the other dimension is left as it is. A step of 0 means growing that dimension
    ''' exactly to the requested bound. A Nothing array counts as bounds (0, 0). The array never
    ''' shrinks. The first dimension is treated as columns and the second as rows.
    ''' </summary>
    Public Sub EnsureObjectArraySize(ByVal CurrentNumCol As Integer, ByVal CurrentNumRow As Integer, ByRef StringHold(,) As Object, Optional ByVal CellChangeNumC As Integer = 100, Optional ByVal CellChangeNumR As Integer = 100)
        Dim DimNumCol As Integer = 0
        Dim DimNumRow As Integer = 0

        If StringHold IsNot Nothing Then
            DimNumCol = StringHold.GetUpperBound(0)
            DimNumRow = StringHold.GetUpperBound(1)
        End If

        ' Example with the default steps: bounds (5, 5) and a request for (7, 3) take the
        ' columns-only branch and resize to (105, 5). A request for (7, 9) grows both dimensions,
        ' to (105, 105).
        If CurrentNumCol > DimNumCol Or CurrentNumRow > DimNumRow Then
            ' A zero step is replaced by the exact shortfall. For bounds (5, 5), a request of (5,
            ' 12) with CellChangeNumR 0 gives (5, 12). The replacement is computed even for a
            ' dimension that is not short, but then it is not used.
            If CellChangeNumR = 0 Then
                CellChangeNumR = CurrentNumRow - DimNumRow
            End If

            If CellChangeNumC = 0 Then
                CellChangeNumC = CurrentNumCol - DimNumCol
            End If

            ' Exactly one of the three branches runs, because the outer test already guarantees
            ' that at least one dimension is short.
            If CurrentNumCol > DimNumCol And CurrentNumRow > DimNumRow Then
                ResizeObjectArray(DimNumCol + CellChangeNumC, DimNumRow + CellChangeNumR, StringHold)
            ElseIf CurrentNumCol > DimNumCol Then
                ResizeObjectArray(DimNumCol + CellChangeNumC, DimNumRow, StringHold)
            ElseIf CurrentNumRow > DimNumRow Then
                ResizeObjectArray(DimNumCol, DimNumRow + CellChangeNumR, StringHold)
            End If
        End If

    End Sub

    ''' <summary>
    ''' String counterpart of EnsureObjectArraySize, with the same defaults, the same zero-step rule
    ''' and the same branch choice. Growth goes through ResizeStringArray, so cells in row 0 and
    ''' column 0 are not carried over to the grown array.
    ''' </summary>
    Public Sub EnsureStringArraySize(ByVal CurrentNumCol As Integer, ByVal CurrentNumRow As Integer, ByRef StringHold(,) As String, Optional ByVal CellChangeNumC As Integer = 100, Optional ByVal CellChangeNumR As Integer = 100)
        Dim DimNumCol As Integer = 0
        Dim DimNumRow As Integer = 0

        If StringHold IsNot Nothing Then
            DimNumCol = StringHold.GetUpperBound(0)
            DimNumRow = StringHold.GetUpperBound(1)
        End If

        If CurrentNumCol > DimNumCol Or CurrentNumRow > DimNumRow Then
            If CellChangeNumR = 0 Then
                CellChangeNumR = CurrentNumRow - DimNumRow
            End If

            If CellChangeNumC = 0 Then
                CellChangeNumC = CurrentNumCol - DimNumCol
            End If

            If CurrentNumCol > DimNumCol And CurrentNumRow > DimNumRow Then
                ResizeStringArray(DimNumCol + CellChangeNumC, DimNumRow + CellChangeNumR, StringHold)
            ElseIf CurrentNumCol > DimNumCol Then
                ResizeStringArray(DimNumCol + CellChangeNumC, DimNumRow, StringHold)
            ElseIf CurrentNumRow > DimNumRow Then
                ResizeStringArray(DimNumCol, DimNumRow + CellChangeNumR, StringHold)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Grows a 1-D Object vector with ReDim Preserve whenever NumColVar exceeds the current upper
    ''' bound; unlike the 2-D helpers, this keeps every element including index 0. The new bound is
    ''' always the old bound plus Increment, whatever NumColVar is. For example, bound 10 with
    ''' NumColVar 50 gives bound 110. A Nothing vector counts as bound 0 and becomes bound
    ''' Increment.
    ''' </summary>
    Public Sub EnsureVectorSize(ByVal NumColVar As Integer, ByRef StringHold() As Object, Optional ByVal Increment As Integer = 100)
        Dim CurrentNumCol As Integer = 0

        If StringHold IsNot Nothing Then
            CurrentNumCol = StringHold.GetUpperBound(0)
        End If

        If NumColVar > CurrentNumCol Then
            ReDim Preserve StringHold(CurrentNumCol + Increment)
        End If

    End Sub

    ''' <summary>
    ''' Combines a requested direction with the observed order of two values. UpAndDown is returned
    ''' when the request is already UpAndDown or points against the order. Otherwise the result
    ''' follows the order: Up when Value1 is greater, Down when it is not. Equal values count as not
    ''' greater and so follow the Down path. Examples: (5, 3, Up) gives Up, (5, 3, Down) gives
    ''' UpAndDown, (3, 5, Down) gives Down, and (4, 4, Up) gives UpAndDown.
    ''' </summary>
    Public Function GetAlternativeDirection(ByVal Value1 As Double, ByVal Value2 As Double, ByVal Direction As _AltHypoDirection2) As _AltHypoDirection2

        If Direction = _AltHypoDirection2.UpAndDown Then
            Return _AltHypoDirection2.UpAndDown
        End If

        If Value1 > Value2 Then
            If Direction = _AltHypoDirection2.Down Then
                Return _AltHypoDirection2.UpAndDown
            End If
            Return _AltHypoDirection2.Up
        End If

        If Direction = _AltHypoDirection2.Up Then
            Return _AltHypoDirection2.UpAndDown
        End If
        Return _AltHypoDirection2.Down

    End Function

    ''' <summary>
    ''' Collects the distinct sample sizes produced during a run and writes them out as a dropout
    ''' table. State is filled in three stages: Configure sets flags and allocates N, the Record
    ''' methods append entries to N and advance NCount, and WriteResults reads entries 1 to NCount
    ''' back. N is indexed (row, entry). Row 1 holds the single or first size; rows 2 and 3 hold the
    ''' second size and the total for two-size kinds; rows 1 to k hold the k group sizes for
    ''' group-set kinds.
    ''' </summary>
    <Serializable()>
    Public Structure DropoutType
        Private ProcType As ProcedureType
        ''' <summary>
        ''' When False, every Record method and WriteResults return at once. Only Initialize sets
        ''' it.
        ''' </summary>
        Private ShowDropoutReport As Boolean
        ''' <summary>
        ''' True when the rate option rounds to 0; in that case Percent1 and Percent2 hold the same
        ''' common percentage.
        ''' </summary>
        Private RatesEqual As Boolean
        ''' <summary>
        ''' Percentage applied to single sizes, to the first size of a pair and to every group of a
        ''' group set. A value that is not strictly between 0 and 100 leaves sizes uninflated,
        ''' because of the range test in AdjustForDropout.
        ''' </summary>
        Private Percent1 As Double
        ''' <summary>
        ''' Percentage for the second size of a pair; only the two-size paths of InflateForDropout
        ''' and the notes read it.
        ''' </summary>
        Private Percent2 As Double
        Private ShowDefinitions As Boolean
        ''' <summary>
        ''' Set when the solved-for parameter equals N1Code. While it is set, the Record methods
        ''' keep every value, repeats included, instead of dropping duplicates.
        ''' </summary>
        Private SolvingForN1 As Boolean
        ''' <summary>
        ''' Like SolvingForN1 but matched against N2Code. RecordN ignores it; the pair, triple and
        ''' group-set methods skip duplicate removal when either flag is set.
        ''' </summary>
        Private SolvingForN2 As Boolean
        ''' <summary>
        ''' Number of entries stored in N, which is also the number of table rows WriteResults
        ''' writes. It must stay at or below the second upper bound of N (MaxCount), or the next
        ''' Record call writes out of range.
        ''' </summary>
        Private NCount As Integer
        ''' <summary>
        ''' Matrix of recorded sizes, indexed (row, entry), whose row count depends on ProcType.
        ''' Index 0 is unused in both dimensions.
        ''' </summary>
        Private N(,) As Double
        ''' <summary>
        ''' Label for sizes, substituted into headers and definitions; for two-group kinds the group
        ''' suffixes are appended to it.
        ''' </summary>
        Private NString As String
        ''' <summary>
        ''' Label for inflated sizes, used the same way as NString.
        ''' </summary>
        Private DString As String
        ''' <summary>
        ''' Suffix appended to the N and D labels for the first group; it is empty unless the
        ''' two-group Configure overload is used.
        ''' </summary>
        Private Grp1String As String
        Private Grp2String As String
        ''' <summary>
        ''' Upper bound of the GroupSizes array given to Configure. Element 0 of that array is
        ''' skipped when the largest group count is found.
        ''' </summary>
        Private NumGroupItems As Integer
        ''' <summary>
        ''' Holds the same array object as the caller's GroupSizes, not a copy, because assigning an
        ''' array copies only its reference.
        ''' </summary>
        Private GroupItems() As Double
        ''' <summary>
        ''' GroupSet(i) is the number of groups in the i-th stored set; element 0 is unused.
        ''' </summary>
        Private GroupSet() As Integer
        Private NumGroupSets As Integer
        ''' <summary>
        ''' Total and average texts per set, stored as the caller gave them rather than computed
        ''' here.
        ''' </summary>
        Private GroupSetTotalN() As String
        Private GroupSetAveN() As String
        Private ShowAverageN As Boolean
        Private GroupNamePrefix As String

        ''' <summary>
        ''' Single-size form. It uses no separate rates, passes 0 as N2Code and a one-element
        ''' GroupSizes array, and takes the D label from the string table.
        ''' </summary>
        Friend Sub Configure(ByVal ProcedureKind As ProcedureType, ByVal ShowReport As Object, ByVal DropoutPercent As Object, ByVal SolveFor As Integer, ByVal N1Code As Integer, ByVal Definitions As Integer, ByVal MaxCount As Double, Optional ByVal NLabel As String = "N")
            Initialize(ProcedureKind, ShowReport, 0, DropoutPercent, 0, 0, SolveFor, N1Code, 0, Definitions, MaxCount, New Double() {0}, NLabel, StringTable.GetResourceString(3428), "", "", False, "")
        End Sub

        ''' <summary>
        ''' Two-group form. A RateOption of 0 selects CommonPercent for both groups; any other value
        ''' uses Percent1Value and Percent2Value. Group labels default to "1" and "2" and are
        ''' appended to the N and D labels in headers and definitions.
        ''' </summary>
        Friend Sub Configure(ByVal ProcedureKind As ProcedureType, ByVal ShowReport As Object, ByVal RateOption As Object, ByVal CommonPercent As Object, ByVal Percent1Value As Object, ByVal Percent2Value As Object, ByVal SolveFor As Integer, ByVal N1Code As Integer, ByVal N2Code As Integer, ByVal Definitions As Integer, ByVal MaxCount As Double, Optional ByVal NLabel As String = "N", Optional ByVal Group1Label As String = "1", Optional ByVal Group2Label As String = "2")
            Initialize(ProcedureKind, ShowReport, RateOption, CommonPercent, Percent1Value, Percent2Value, SolveFor, N1Code, N2Code, Definitions, MaxCount, New Double() {0}, NLabel, StringTable.GetResourceString(3428), Group1Label, Group2Label, False, "")
        End Sub

        ''' <summary>
        ''' Group-set form. GroupSizes lists group counts from index 1, and its largest value sets
        ''' how many rows N gets. Labels default to "Ni" and "Di", and the average-size column is
        ''' shown unless ShowAverage is False.
        ''' </summary>
        Friend Sub Configure(ByVal ProcedureKind As ProcedureType, ByVal ShowReport As Object, ByVal DropoutPercent As Object, ByVal SolveFor As Integer, ByVal N1Code As Integer, ByVal Definitions As Integer, ByVal MaxCount As Double, ByVal GroupSizes() As Double, Optional ByVal NLabel As String = "Ni", Optional ByVal DLabel As String = "Di", Optional ByVal ShowAverage As Boolean = True, Optional ByVal Prefix As String = "")
            Initialize(ProcedureKind, ShowReport, 0, DropoutPercent, 0, 0, SolveFor, N1Code, 0, Definitions, MaxCount, GroupSizes, NLabel, DLabel, "", "", ShowAverage, Prefix)
        End Sub

        ''' <summary>
        ''' Shared by every Configure overload. It first decides whether the report is shown and
        ''' returns before touching anything else when it is not, so a hidden report leaves
        ''' ProcType, the percentages and N at their defaults. Otherwise it stores rates, solve
        ''' flags and labels, then sizes N for the procedure kind. A second call on the same value
        ''' reallocates N but does not reset NCount or NumGroupSets.
        ''' </summary>
        Private Sub Initialize(ByVal ProcedureKind As ProcedureType, ByVal ShowReport As Object, ByVal RateOption As Object, ByVal CommonPercent As Object, ByVal Percent1Value As Object, ByVal Percent2Value As Object, ByVal SolveFor As Integer, ByVal N1Code As Integer, ByVal N2Code As Integer, ByVal Definitions As Integer, ByVal MaxCount As Double, ByVal GroupSizes() As Double, ByVal NLabel As String, ByVal DLabel As String, ByVal Group1Label As String, ByVal Group2Label As String, ByVal ShowAverage As Boolean, ByVal Prefix As String)
            Dim MaxGroupSize As Integer
            Dim i As Integer

            Dim Args() As Object = {ShowReport}
            Dim CopyBack() As Boolean = {True}
            ' Late-bound call to a System.Math member whose name comes from the string table, with
            ' ShowReport as its only argument. CopyBack lets a ByRef parameter write back into
            ' Args, which is then copied into the local ShowReport.
            Dim Result As Object = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), Args, Nothing, Nothing, CopyBack)
            If CopyBack(0) Then
                ShowReport = Args(0)
            End If
            ' Result is an Object, so the comparison with 1 is late-bound and numeric: an Integer
            ' 1 or a Double 1.0 both switch the report on, and any other result leaves every later
            ' call as a no-op.
            ShowDropoutReport = (Result = 1)
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            ProcType = ProcedureKind
            ' CInt rounds the option first, so 0.4 counts as 0 and gives equal rates, while any
            ' other value, positive or negative, selects separate rates.
            RatesEqual = (Math.Abs(CInt(RateOption)) = 0)
            If RatesEqual Then
                ' With equal rates both percentages come from CommonPercent, so code that reads
                ' Percent2 still gets the common value.
                Percent1 = MathHelper.ObjectToDouble(CommonPercent)
                Percent2 = MathHelper.ObjectToDouble(CommonPercent)
            Else
                Percent1 = MathHelper.ObjectToDouble(Percent1Value)
                Percent2 = MathHelper.ObjectToDouble(Percent2Value)
            End If
            ' The single-size overloads pass 0 as N2Code, so a SolveFor of 0 sets SolvingForN2 as
            ' well.
            SolvingForN1 = (SolveFor = N1Code)
            SolvingForN2 = (SolveFor = N2Code)
            ' Math.Abs accepts both 1 and -1; -1 is what True becomes when converted to Integer.
            ShowDefinitions = (Math.Abs(Definitions) = 1)
            NString = NLabel
            DString = DLabel
            Grp1String = Group1Label
            Grp2String = Group2Label

            ' Rows of N by kind: one-size kinds use row 1, two-size kinds use rows 1 to 3, and
            ' group-set kinds use rows 1 up to the largest group count. The entry index runs to
            ' CInt(MaxCount).
            Select Case ProcedureKind
                Case ProcedureType.OneGroupN, ProcedureType.OneGroupNAlt, ProcedureType.OneGroupRate, ProcedureType.OneGroupRateAlt
                    ReDim N(1, CInt(MaxCount))
                Case ProcedureType.TwoGroupN, ProcedureType.TwoGroupNAlt
                    ReDim N(3, CInt(MaxCount))
                Case ProcedureType.GroupSetN, ProcedureType.GroupSetRate, ProcedureType.GroupSetRateAlt
                    ' Example: GroupSizes {0, 3, 5, 4} gives NumGroupItems 3 and MaxGroupSize 5,
                    ' so N becomes (5, MaxCount) and can hold sets of up to five groups.
                    NumGroupItems = GroupSizes.GetUpperBound(0)
                    GroupItems = GroupSizes
                    ShowAverageN = ShowAverage
                    GroupNamePrefix = Prefix
                    For i = 1 To NumGroupItems
                        MaxGroupSize = CInt(MathHelper.Max2(GroupItems(i), MaxGroupSize))
                    Next i
                    ReDim N(MaxGroupSize, CInt(MaxCount))
                    ' RecordGroupSet resizes these two arrays again, to NumGroupSets, with each
                    ' new set, so the size set here is only a starting point.
                    ReDim GroupSetTotalN(MaxGroupSize)
                    ReDim GroupSetAveN(MaxGroupSize)
            End Select
        End Sub

        ''' <summary>
        ''' Adds one single-size entry to row 1 of N. A non-numeric value is stored as MissingValue.
        ''' Unless N1 is being solved for, a value equal to one already stored is dropped: 50, 60,
        ''' 50 leaves two entries, while solving for N1 keeps all three. Repeated missing values are
        ''' merged as well, since the sentinel compares equal to itself.
        ''' </summary>
        Friend Sub RecordN(ByVal Value As Object)
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            Dim IsNew As Boolean
            Dim NValue As Double = If(IsNumeric(Value), CDbl(Value), MissingValue)
            Dim i As Integer

            IsNew = True
            ' When N1 is being solved for, each call is a distinct result row, so the duplicate
            ' scan is skipped.
            If Not SolvingForN1 Then
                For i = 1 To NCount
                    If NValue = N(1, i) Then
                        IsNew = False
                        Exit For
                    End If
                Next i
            End If

            If IsNew Then
                NCount = NCount + 1
                N(1, NCount) = NValue
            End If
        End Sub

        ''' <summary>
        ''' Adds a two-size entry. Rows 1 and 2 get the two sizes, and row 3 gets their sum, or
        ''' MissingValue when either size is not numeric. A duplicate is an entry matching both
        ''' sizes of an earlier one, and the scan is skipped when N1 or N2 is being solved for.
        ''' Example: (40, 60) stores 40, 60 and 100; a later (40, 60) is dropped, but (60, 40) is
        ''' kept.
        ''' </summary>
        Friend Sub RecordNPair(ByVal Value1 As Object, ByVal Value2 As Object)
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            Dim IsNew As Boolean
            Dim NValue1 As Double = If(IsNumeric(Value1), CDbl(Value1), MissingValue)
            Dim NValue2 As Double = If(IsNumeric(Value2), CDbl(Value2), MissingValue)
            Dim NTotal As Double
            Dim i As Integer

            ' The sum is formed only from two real sizes, so the sentinel is never added to a
            ' number.
            If Not (NValue1 = MissingValue) And Not (NValue2 = MissingValue) Then
                NTotal = NValue1 + NValue2
            Else
                NTotal = MissingValue
            End If

            IsNew = True
            If Not (SolvingForN1 Or SolvingForN2) Then
                For i = 1 To NCount
                    ' A match needs both sizes equal; one equal size alone does not make an entry
                    ' a duplicate.
                    If NValue1 = N(1, i) And NValue2 = N(2, i) Then
                        IsNew = False
                        Exit For
                    End If
                Next i
            End If

            If IsNew Then
                NCount = NCount + 1
                N(1, NCount) = NValue1
                N(2, NCount) = NValue2
                N(3, NCount) = NTotal
            End If
        End Sub

        ''' <summary>
        ''' Works like RecordNPair, except that row 3 takes the third value as given instead of a
        ''' sum. The duplicate test looks at rows 1 and 2 only, so of two calls with the same first
        ''' two sizes and different third values, only the first is kept.
        ''' </summary>
        Friend Sub RecordNTriple(ByVal Value1 As Object, ByVal Value2 As Object, ByVal Value3 As Object)
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            Dim IsNew As Boolean
            Dim NValue1 As Double = If(IsNumeric(Value1), CDbl(Value1), MissingValue)
            Dim NValue2 As Double = If(IsNumeric(Value2), CDbl(Value2), MissingValue)
            Dim NValue3 As Double = If(IsNumeric(Value3), CDbl(Value3), MissingValue)
            Dim i As Integer

            IsNew = True
            If Not (SolvingForN1 Or SolvingForN2) Then
                For i = 1 To NCount
                    If NValue1 = N(1, i) And NValue2 = N(2, i) Then
                        IsNew = False
                        Exit For
                    End If
                Next i
            End If

            If IsNew Then
                NCount = NCount + 1
                N(1, NCount) = NValue1
                N(2, NCount) = NValue2
                N(3, NCount) = NValue3
            End If
        End Sub

        ''' <summary>
        ''' Adds one group set. GroupCount sizes from GroupNs(1..GroupCount) go into rows 1 to
        ''' GroupCount of column NCount of N, and GroupSet records the count. AverageN and TotalN
        ''' are kept as text for the table. A zero size is stored as MissingValue, both when storing
        ''' and when comparing, so 0 and a missing size look the same later. A set is a duplicate
        ''' only when an earlier set has the same count and the same sizes in the same order.
        ''' </summary>
        Friend Sub RecordGroupSet(ByVal GroupCount As Integer, ByVal GroupNs() As Double, ByVal AverageN As Object, ByVal TotalN As Object)
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            Dim IsNew, Matches As Boolean
            Dim AveValue, NValue As Double
            Dim TotalValue As Double = If(IsNumeric(TotalN), CDbl(TotalN), MissingValue)
            AveValue = If(IsNumeric(AverageN), CDbl(AverageN), MissingValue)

            IsNew = True
            Matches = False
            Dim i, j, k As Integer

            If Not (SolvingForN1 Or SolvingForN2) Then
                For i = 1 To NumGroupSets
                    ' Sets with a different group count cannot match, so their sizes are never
                    ' compared.
                    If GroupCount = GroupSet(i) Then
                        Matches = True
                        For j = 1 To GroupCount
                            ' Example: GroupNs {_, 20, 0, 25} with GroupCount 3 is compared
                            ' against 20, MissingValue and 25.
                            NValue = If(GroupNs(j) <> 0, GroupNs(j), MissingValue)
                            If N(j, i) <> NValue Then
                                Matches = False
                                Exit For
                            End If
                        Next j
                        ' Once any earlier set has matched, IsNew stays False; the scan goes on
                        ' over the remaining sets without changing that.
                        If Matches Then
                            IsNew = False
                        End If
                    End If
                Next i
            End If

            If IsNew Then
                NumGroupSets = NumGroupSets + 1
                ' GroupSet and the two text arrays grow by one with each new set, but N does not.
                ' The number of distinct sets must therefore stay within MaxCount, and no set may
                ' have more groups than the largest count given to Configure.
                ReDim Preserve GroupSet(NumGroupSets)
                ReDim Preserve GroupSetTotalN(NumGroupSets)
                ReDim Preserve GroupSetAveN(NumGroupSets)
                GroupSet(NumGroupSets) = GroupCount
                ' In a group-set instance, NCount and NumGroupSets advance together here, so the
                ' sizes of set i sit in column i of N. WriteResults relies on that pairing.
                NCount = NCount + 1
                For k = 1 To GroupCount
                    NValue = If(GroupNs(k) <> 0, GroupNs(k), MissingValue)
                    N(k, NCount) = NValue
                Next k
                GroupSetAveN(NCount) = CStr(AverageN)
                GroupSetTotalN(NCount) = CStr(TotalN)
            End If
        End Sub

        ''' <summary>
        ''' Inflates one size with Percent1, rounding up. A non-numeric value gives MissingValue.
        ''' MissingValue itself is numeric, but AdjustForDropout returns it unchanged, so it also
        ''' comes back as MissingValue.
        ''' </summary>
        Private Sub InflateForDropout(ByRef Value As Object, ByRef Result As Double)
            If IsNumeric(Value) Then
                Result = AdjustForDropout(CDbl(Value), Percent1, RoundingDirection.Ceiling)
            Else
                Result = MissingValue
            End If
        End Sub

        ''' <summary>
        ''' Two-size version. The first size is inflated with Percent1 and the second with Percent2,
        ''' each rounded up on its own, and Total is the sum of the two rounded results. Example:
        ''' 101 and 50 at 15 and 10 percent give 119 and 56, for a total of 175. Total is
        ''' MissingValue when either result is.
        ''' </summary>
        Private Sub InflateForDropout(ByRef Value1 As Object, ByRef Value2 As Object, ByRef Result1 As Double, ByRef Result2 As Double, ByRef Total As Double)
            If IsNumeric(Value1) Then
                Result1 = AdjustForDropout(CDbl(Value1), Percent1, RoundingDirection.Ceiling)
            Else
                Result1 = MissingValue
            End If

            If IsNumeric(Value2) Then
                Result2 = AdjustForDropout(CDbl(Value2), Percent2, RoundingDirection.Ceiling)
            Else
                Result2 = MissingValue
            End If

            If Not (Result1 = MissingValue) And Not (Result2 = MissingValue) Then
                Total = Result1 + Result2
            Else
                Total = MissingValue
            End If
        End Sub

        ''' <summary>
        ''' Builds the explanatory lines that follow the dropout table and hands them to
        ''' ArgumentBridge.AddDefinitionLines. Lines(0) is a fixed heading. The other lines are put
        ''' together from string-table fragments chosen by ProcType, by whether a size is being
        ''' solved for and, for two-group kinds, by whether the rates are equal. Label tokens in
        ''' each of those lines are then replaced by the configured N, D and group labels. Nothing
        ''' is written when ShowDefinitions is off.
        ''' </summary>
        Private Sub WriteDefinitions(ByRef HeProperties As PanelObjects.HeType)
            If Not ShowDefinitions Then
                Exit Sub
            End If

            Dim Phrase1, Phrase2 As String
            Dim Lines() As String
            ' Four lines follow the heading for most kinds; the GroupSetN and GroupSetRate branch
            ' raises this to six.
            Dim NumLines As Integer = 4
            ReDim Lines(NumLines)

            Lines(0) = StringTable.GetResourceString(292076)

            ' Phrase1 and Phrase2 are two fragments spliced into a body line. Kinds listed
            ' together share the same pair, and the first group of kinds uses one fragment for
            ' both.
            Select Case ProcType
                Case ProcedureType.OneGroupN, ProcedureType.TwoGroupN, ProcedureType.GroupSetN, ProcedureType.GroupSetRateAlt
                    Phrase1 = StringTable.GetResourceString(292099)
                    Phrase2 = Phrase1
                Case ProcedureType.OneGroupNAlt, ProcedureType.TwoGroupNAlt, ProcedureType.GroupSetRate
                    Phrase1 = StringTable.GetResourceString(292110)
                    Phrase2 = StringTable.GetResourceString(292157)
                Case ProcedureType.OneGroupRate
                    Phrase1 = StringTable.GetResourceString(292196)
                    Phrase2 = StringTable.GetResourceString(292241)
                Case ProcedureType.OneGroupRateAlt
                    Phrase1 = StringTable.GetResourceString(292278)
                    Phrase2 = StringTable.GetResourceString(292323)
            End Select

            Dim i As Integer
            Dim Rate1, Rate2 As String
            Dim j, k, m As Integer

            Select Case ProcType
                Case ProcedureType.OneGroupN, ProcedureType.OneGroupNAlt, ProcedureType.OneGroupRate, ProcedureType.OneGroupRateAlt
                    Lines(1) = StringTable.GetResourceString(292360)
                    If SolvingForN1 Then
                        Lines(2) = StringTable.GetResourceString(292812) & Phrase1 & StringTable.GetResourceString(292891) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(3) = StringTable.GetResourceString(293165)
                        Lines(3) &= StringTable.GetResourceString(293619)
                    Else
                        Lines(2) = StringTable.GetResourceString(292812) & Phrase1 & StringTable.GetResourceString(293724) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(3) = StringTable.GetResourceString(294048)
                        Lines(3) &= StringTable.GetResourceString(293619)
                    End If
                    Lines(3) &= StringTable.GetResourceString(294456)
                    Lines(4) = StringTable.GetResourceString(294684)
                    ' Replacements start at index 1, so the heading in Lines(0) is passed on
                    ' without label substitution.
                    For i = 1 To NumLines
                        Lines(i) = Replace(Lines(i), StringTable.GetResourceString(265301), NString)
                        Lines(i) = Replace(Lines(i), StringTable.GetResourceString(265128), DString)
                    Next i

                Case ProcedureType.TwoGroupN, ProcedureType.TwoGroupNAlt
                    If RatesEqual Then
                        Rate1 = StringTable.GetResourceString(294793)
                        Rate2 = Rate1
                        Lines(1) = StringTable.GetResourceString(292360)
                    Else
                        Rate1 = StringTable.GetResourceString(294793) & Grp1String
                        Rate2 = StringTable.GetResourceString(294793) & Grp2String
                        Lines(1) = StringTable.GetResourceString(294798)
                    End If
                    If SolvingForN1 Or SolvingForN2 Then
                        Lines(2) = StringTable.GetResourceString(295306) & Phrase1 & StringTable.GetResourceString(295419) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(3) = StringTable.GetResourceString(295735)
                        Lines(3) &= StringTable.GetResourceString(296311)
                    Else
                        Lines(2) = StringTable.GetResourceString(295306) & Phrase1 & StringTable.GetResourceString(296511) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(3) = StringTable.GetResourceString(296877)
                        Lines(3) &= StringTable.GetResourceString(296311)
                    End If
                    Lines(3) &= StringTable.GetResourceString(294456)
                    Lines(4) = StringTable.GetResourceString(297387)
                    ' Replace handles one token at a time in this order, so the result can change
                    ' if one token's text occurs inside another token, or inside a label put in by
                    ' an earlier step. Keep the group-specific tokens ahead of the plain ones when
                    ' editing this loop.
                    For j = 1 To NumLines
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(250582), NString & Grp1String)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(250591), NString & Grp2String)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(265301), NString)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(297623), Rate1)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(297634), Rate2)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(265128), DString)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(297645), DString & Grp1String)
                        Lines(j) = Replace(Lines(j), StringTable.GetResourceString(297654), DString & Grp2String)
                    Next j

                Case ProcedureType.GroupSetN, ProcedureType.GroupSetRate
                    NumLines = 6
                    ReDim Preserve Lines(NumLines)
                    If ShowAverageN Then
                        Lines(1) = StringTable.GetResourceString(297663)
                    End If
                    Lines(2) = StringTable.GetResourceString(297728)
                    Lines(3) = StringTable.GetResourceString(292360)
                    If SolvingForN1 Then
                        Lines(4) = StringTable.GetResourceString(297789) & Phrase1 & StringTable.GetResourceString(292891) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(5) = StringTable.GetResourceString(297898)
                        Lines(5) &= StringTable.GetResourceString(293619)
                    Else
                        Lines(4) = StringTable.GetResourceString(297789) & Phrase1 & StringTable.GetResourceString(293724) & Phrase2 & StringTable.GetResourceString(87409)
                        Lines(5) = StringTable.GetResourceString(298342)
                        Lines(5) &= StringTable.GetResourceString(293619)
                    End If
                    Lines(5) &= StringTable.GetResourceString(294456)
                    Lines(6) = StringTable.GetResourceString(298740)
                    For k = 1 To NumLines
                        Lines(k) = Replace(Lines(k), StringTable.GetResourceString(265301), NString)
                        Lines(k) = Replace(Lines(k), StringTable.GetResourceString(265128), DString)
                    Next k

                Case ProcedureType.GroupSetRateAlt
                    Lines(1) = StringTable.GetResourceString(292360)
                    If SolvingForN1 Or SolvingForN2 Then
                        Lines(2) = StringTable.GetResourceString(298878) & Phrase1 & StringTable.GetResourceString(299040) & Phrase2 & StringTable.GetResourceString(299350)
                        Lines(3) = StringTable.GetResourceString(299379)
                        Lines(3) &= StringTable.GetResourceString(299865)
                    Else
                        Lines(2) = StringTable.GetResourceString(298878) & Phrase1 & StringTable.GetResourceString(299982) & Phrase2 & StringTable.GetResourceString(299350)
                        Lines(3) = StringTable.GetResourceString(300342)
                        Lines(3) &= StringTable.GetResourceString(299865)
                    End If
                    Lines(3) &= StringTable.GetResourceString(300780)
                    Lines(4) = StringTable.GetResourceString(301040)
                    For m = 1 To NumLines
                        Lines(m) = Replace(Lines(m), StringTable.GetResourceString(250582), LCase(NString))
                        Lines(m) = Replace(Lines(m), StringTable.GetResourceString(265301), NString)
                        Lines(m) = Replace(Lines(m), StringTable.GetResourceString(297623), StringTable.GetResourceString(294793))
                        Lines(m) = Replace(Lines(m), StringTable.GetResourceString(297645), LCase(DString))
                        Lines(m) = Replace(Lines(m), StringTable.GetResourceString(265128), DString)
                    Next m
            End Select

            ' NumLines is passed with the array and holds the value last set above: 6 only for the
            ' GroupSetN and GroupSetRate branch, 4 otherwise.
            ArgumentBridge.AddDefinitionLines(NumLines, Lines, HeProperties)
        End Sub

        ''' <summary>
        ''' Writes the full dropout block: a title and column headers, one table row per stored
        ''' entry, then the definitions, the report settings and a notes block for the first
        ''' MaxNotes rows. For every size it finds the inflated size D with AdjustForDropout,
        ''' rounding up, and the dropout count D minus N, carrying MissingValue through for missing
        ''' sizes. D is formatted with 0 decimals because it is whole after rounding up, while N and
        ''' the dropout counts use Decimals. Nothing is written when the report is off.
        ''' </summary>
        Friend Sub WriteResults(ByVal Title As String, ByVal MaxNotes As Integer, ByRef HeProperties As PanelObjects.HeType, Optional ByVal Decimals As Integer = 0)
            ' Notes has upper bound MaxNotes and is indexed from 1 by row number; rows past
            ' MaxNotes still get a table row but no note.
            Dim Notes(MaxNotes) As String
            If Not ShowDropoutReport Then
                Exit Sub
            End If

            ArgumentBridge.ApplyPageStyle(1, 0)

            Dim DList, NList As String
            Dim Drop1, Drop2, DropT, NValue1, DValue1, NValue2, DValue2, NValueT, DValueT As Double
            ' Cells is reallocated for each row with ReDim, so no value from an earlier row can
            ' remain; index 0 is unused.
            Dim Cells(0) As Object
            Dim i As Integer
            Dim ColumnTitle As String
            Dim j As Integer
            Dim AllEqual, AllNumeric As Boolean
            Dim k, m, p, q As Integer

            Select Case ProcType
                Case ProcedureType.OneGroupN, ProcedureType.OneGroupNAlt, ProcedureType.OneGroupRate, ProcedureType.OneGroupRateAlt
                    WriteTitle(Title, HeProperties)
                    ' Each header call passes as many texts, spacer blanks included, as the
                    ' matching row calls later pass cells. Adding a column means changing every
                    ' header call and the row call together.
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301266), 0, "", 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301283), 0, StringTable.GetResourceString(301300), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301317), 0, StringTable.GetResourceString(301338), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301380), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(301397), 0, NString, 0, NString & StringTable.GetResourceString(86923), 0, DString, 0, HeProperties)

                    For i = 1 To NCount
                        NValue1 = N(1, i)
                        ' Example at Percent1 15: N 101 gives D = ceiling(101 / 0.85) = 119, and a
                        ' dropout count of 18. At Percent1 0 the size is not inflated, so D equals
                        ' N and the count is 0.
                        InflateForDropout(NValue1, DValue1)
                        If NValue1 <> MissingValue Then
                            Drop1 = DValue1 - NValue1
                        Else
                            Drop1 = MissingValue
                        End If

                        ReDim Cells(4)
                        ' The rate cell is the percentage followed by a string-table suffix. CStr
                        ' formats the percentage with the current culture's number format.
                        Cells(1) = CStr(Percent1) & StringTable.GetResourceString(53004)
                        Cells(2) = NumberFormatter.FormatValue(NValue1, Decimals)
                        Cells(3) = NumberFormatter.FormatValue(DValue1, 0)
                        Cells(4) = NumberFormatter.FormatValue(Drop1, Decimals)
                        ArgumentBridge.AppendNumberedValues(Cells(1), 2, Cells(2), 2, Cells(3), 2, Cells(4), 2, HeProperties, "", 0)

                        ' A note is built only for rows within MaxNotes:
                        ' NumberFormatter.AppendText adds the rate, D and N texts to a
                        ' string-table template.
                        If i <= MaxNotes Then
                            Notes(i) = StringTable.GetResourceString(301422)
                            Notes(i) = NumberFormatter.AppendText(Notes(i), StringTable.GetResourceString(301654), Cells(1), StringTable.GetResourceString(249219))
                            Notes(i) = NumberFormatter.AppendText(Notes(i), StringTable.GetResourceString(301663), Cells(3), StringTable.GetResourceString(249219))
                            Notes(i) = NumberFormatter.AppendText(Notes(i), StringTable.GetResourceString(301674), Cells(2), StringTable.GetResourceString(249219))
                        End If
                    Next i

                Case ProcedureType.TwoGroupN, ProcedureType.TwoGroupNAlt
                    ' The first column's heading depends on whether one common rate or two
                    ' separate rates were configured.
                    If RatesEqual Then
                        ColumnTitle = StringTable.GetResourceString(301397)
                    Else
                        ColumnTitle = StringTable.GetResourceString(301683)
                    End If
                    WriteTitle(Title, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301710), 0, StringTable.GetResourceString(301777), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301832), 0, StringTable.GetResourceString(301887), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301944), 0, StringTable.GetResourceString(301987), 0, StringTable.GetResourceString(302030), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall(ColumnTitle, 0, "", 0, NString & Grp1String, 0, NString & Grp2String, 0, NString, 0, "", 0, NString & Grp1String & StringTable.GetResourceString(86923), 0, NString & Grp2String & StringTable.GetResourceString(86923), 0, NString & StringTable.GetResourceString(86923), 0, "", 0, DString & Grp1String, 0, DString & Grp2String, 0, DString, 0, HeProperties)

                    For j = 1 To NCount
                        NValue1 = N(1, j)
                        NValue2 = N(2, j)
                        NValueT = N(3, j)
                        ' DValueT comes back as the sum of the two separately rounded D values,
                        ' while NValueT is the total stored in row 3 when the entry was recorded.
                        InflateForDropout(NValue1, NValue2, DValue1, DValue2, DValueT)
                        If NValue1 <> MissingValue Then
                            Drop1 = DValue1 - NValue1
                        Else
                            Drop1 = MissingValue
                        End If
                        If NValue2 <> MissingValue Then
                            Drop2 = DValue2 - NValue2
                        Else
                            Drop2 = MissingValue
                        End If
                        ' The dropout total is formed only when both group counts are real
                        ' numbers. Example at 15 and 10 percent with N1 101 and N2 50: D1 is 119,
                        ' D2 is ceiling(55.56) = 56, the drops are 18 and 6, and the total drop is
                        ' 24, next to a stored total N of 151 and a total D of 175.
                        If Not (Drop1 = MissingValue) And Not (Drop2 = MissingValue) Then
                            DropT = Drop1 + Drop2
                        Else
                            DropT = MissingValue
                        End If

                        ReDim Cells(10)
                        If RatesEqual Then
                            Cells(1) = CStr(Percent1) & StringTable.GetResourceString(53004)
                        Else
                            ' With separate rates the cell shows both percentages, each after its
                            ' own string-table prefix, joined by ConfigValues.Separator.
                            Cells(1) = StringTable.GetResourceString(302071) & CStr(Percent1) & StringTable.GetResourceString(53004) & ConfigValues.Separator & StringTable.GetResourceString(302078) & CStr(Percent2) & StringTable.GetResourceString(53004)
                        End If
                        Cells(2) = NumberFormatter.FormatValue(NValue1, Decimals)
                        Cells(3) = NumberFormatter.FormatValue(NValue2, Decimals)
                        Cells(4) = NumberFormatter.FormatValue(NValueT, Decimals)
                        Cells(5) = NumberFormatter.FormatValue(DValue1, 0)
                        Cells(6) = NumberFormatter.FormatValue(DValue2, 0)
                        Cells(7) = NumberFormatter.FormatValue(DValueT, 0)
                        Cells(8) = NumberFormatter.FormatValue(Drop1, Decimals)
                        Cells(9) = NumberFormatter.FormatValue(Drop2, Decimals)
                        Cells(10) = NumberFormatter.FormatValue(DropT, Decimals)
                        ArgumentBridge.InvokeLateBound(Cells(1), 2, "", 0, Cells(2), 2, Cells(3), 2, Cells(4), 2, "", 0, Cells(5), 2, Cells(6), 2, Cells(7), 2, "", 0, Cells(8), 2, Cells(9), 2, Cells(10), 2, HeProperties, "", 0)

                        ' Notes use different templates for equal and separate rates. Both
                        ' percentages are always appended, and with equal rates they are the same
                        ' number.
                        If j <= MaxNotes Then
                            If RatesEqual Then
                                Notes(j) = StringTable.GetResourceString(302087)
                            Else
                                Notes(j) = StringTable.GetResourceString(302433)
                            End If
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(301654), Cells(1), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(297623), CStr(Percent1) & StringTable.GetResourceString(53004), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(297634), CStr(Percent2) & StringTable.GetResourceString(53004), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(302817), Cells(5), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(302830), Cells(6), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(302843), Cells(2), StringTable.GetResourceString(249219))
                            Notes(j) = NumberFormatter.AppendText(Notes(j), StringTable.GetResourceString(302854), Cells(3), StringTable.GetResourceString(249219))
                        End If
                    Next j
                    ' Set after all rows have been added; the GroupSetRateAlt branch sets it the
                    ' same way, and the other branches leave it alone.
                    HeProperties.AutoReport.NumExtraTableHorizontalLineSegments = 1

                Case ProcedureType.GroupSetN, ProcedureType.GroupSetRate
                    WriteTitle(Title, HeProperties)
                    If ShowAverageN Then
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(301266), 0, "", 0, HeProperties)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(302865), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(301283), 0, StringTable.GetResourceString(301300), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(302880), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(301317), 0, StringTable.GetResourceString(301338), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(301357), 0, "", 0, "", 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301380), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(302891), 0, StringTable.GetResourceString(302880), 0, StringTable.GetResourceString(301397), 0, NString, 0, NString & StringTable.GetResourceString(86923), 0, DString, 0, HeProperties)
                    Else
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(301266), 0, "", 0, HeProperties)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(301283), 0, StringTable.GetResourceString(301300), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(301317), 0, StringTable.GetResourceString(301338), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301357), 0, StringTable.GetResourceString(301380), 0, HeProperties)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(302880), 0, StringTable.GetResourceString(301397), 0, NString, 0, NString & StringTable.GetResourceString(86923), 0, DString, 0, HeProperties)
                    End If

                    ' Each k is one group set: GroupSet(k) is its group count and column k of N
                    ' holds its sizes.
                    For k = 1 To NCount
                        AllEqual = True
                        AllNumeric = True
                        DValueT = 0
                        DropT = 0

                        ' Comparing neighbours is enough: if each size equals the next, all of
                        ' them are equal. A set with a single group never enters the loop and
                        ' counts as all equal.
                        For m = 1 To GroupSet(k) - 1
                            If N(m, k) <> N(m + 1, k) Then
                                AllEqual = False
                                Exit For
                            End If
                        Next m

                        ' Totals add up over every group, even when only one row is written for an
                        ' all-equal set. Example: 4 groups of 20 at 15 percent give D 24 and a
                        ' drop of 4 per group, so the total row shows D 96 and a drop of 16.
                        For p = 1 To GroupSet(k)
                            NValue1 = N(p, k)
                            InflateForDropout(NValue1, DValue1)
                            If NValue1 <> MissingValue Then
                                Drop1 = DValue1 - NValue1
                                DValueT += DValue1
                                DropT += Drop1
                            Else
                                ' One missing size blanks the D and dropout totals for the whole
                                ' set, but the other groups still get their own rows.
                                AllNumeric = False
                                Drop1 = MissingValue
                            End If

                            ReDim Cells(6)
                            If AllEqual Then
                                ' For an all-equal set a single row stands for all its groups. Its
                                ' label joins the prefix, a string-table text, and the prefix
                                ' again followed by the group count.
                                Cells(1) = GroupNamePrefix & StringTable.GetResourceString(302894) & GroupNamePrefix & CStr(GroupSet(k))
                            Else
                                Cells(1) = GroupNamePrefix & CStr(p)
                            End If
                            Cells(2) = CStr(Percent1) & StringTable.GetResourceString(53004)
                            Cells(3) = NumberFormatter.FormatValue(NValue1, Decimals)
                            Cells(4) = NumberFormatter.FormatValue(DValue1, 0)
                            Cells(5) = NumberFormatter.FormatValue(Drop1, Decimals)
                            ' The average size text appears only in the first row of each set.
                            Cells(6) = If(p = 1, GroupSetAveN(k), "")

                            ' Visual Basic precedence groups this as (Not AllEqual) Or (AllEqual
                            ' And p = 1): every group gets a row when the sizes differ, and only
                            ' the first group does when they are equal.
                            If Not AllEqual Or AllEqual And p = 1 Then
                                If ShowAverageN Then
                                    ArgumentBridge.AppendNumberedValues(Cells(6), 2, Cells(1), 2, Cells(2), 2, Cells(3), 2, Cells(4), 2, Cells(5), 2, HeProperties, "", 0)
                                Else
                                    ArgumentBridge.AppendNumberedValues(Cells(1), 2, Cells(2), 2, Cells(3), 2, Cells(4), 2, Cells(5), 2, HeProperties, "", 0)
                                End If
                            End If

                            ' Example: sizes 10, 12 and 15 build a list of 10, then 12 after one
                            ' string-table separator, then 15 after a different separator used
                            ' only before the last item. A set with one group leaves just the
                            ' first value, since the p = 1 branch is tested first.
                            If p = 1 Then
                                NList = CStr(Cells(3))
                                DList = CStr(Cells(4))
                            ElseIf p = GroupSet(k) Then
                                NList &= StringTable.GetResourceString(302903) & Cells(3)
                                DList &= StringTable.GetResourceString(302903) & Cells(4)
                            Else
                                NList &= StringTable.GetResourceString(74466) & Cells(3)
                                DList &= StringTable.GetResourceString(74466) & Cells(4)
                            End If
                        Next p

                        Cells(1) = StringTable.GetResourceString(103608)
                        Cells(2) = ""
                        ' The total row shows the TotalN text given to RecordGroupSet, not a sum
                        ' computed here, so it appears even when some groups were missing.
                        Cells(3) = GroupSetTotalN(k)
                        If AllNumeric Then
                            Cells(4) = NumberFormatter.FormatValue(DValueT, 0)
                            Cells(5) = NumberFormatter.FormatValue(DropT, Decimals)
                        Else
                            Cells(4) = ""
                            Cells(5) = ""
                        End If
                        Cells(6) = ""
                        If ShowAverageN Then
                            ArgumentBridge.AppendNumberedValues(Cells(6), 2, Cells(1), 2, Cells(2), 2, Cells(3), 2, Cells(4), 2, Cells(5), 2, HeProperties, "", 0)
                        Else
                            ArgumentBridge.AppendNumberedValues(Cells(1), 2, Cells(2), 2, Cells(3), 2, Cells(4), 2, Cells(5), 2, HeProperties, "", 0)
                        End If

                        ' A table row break separates sets; none is added after the last one.
                        If k < NumGroupSets Then
                            ArgumentBridge.StartTableRow(HeProperties)
                        End If

                        ' One note per set for the first MaxNotes sets, built from the two lists
                        ' above and followed by the rate.
                        If k <= MaxNotes Then
                            Notes(k) = StringTable.GetResourceString(302916) & DList & StringTable.GetResourceString(303015) & NList & StringTable.GetResourceString(303151)
                            Notes(k) = NumberFormatter.AppendText(Notes(k), StringTable.GetResourceString(301654), CStr(Percent1) & StringTable.GetResourceString(53004), StringTable.GetResourceString(249219))
                        End If
                        ' The lists are cleared for the next set; the p = 1 branch would also
                        ' start them afresh.
                        NList = ""
                        DList = ""
                    Next k

                    ' Columns 2 and 3 are left-aligned when the average column is present, and
                    ' only column 2 otherwise, because the average column shifts the others right
                    ' by one.
                    If ShowAverageN Then
                        ArgumentBridge.SetColumnJustificationAt(New Integer() {2, 3}, MatrixPrinter.ReportLayout.Left, HeProperties)
                    Else
                        ArgumentBridge.SetSingleColumnJustification(2, MatrixPrinter.ReportLayout.Left, HeProperties)
                    End If

                Case ProcedureType.GroupSetRateAlt
                    WriteTitle(Title, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(303172), 0, "", 0, "", 0, StringTable.GetResourceString(303239), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(303292), 0, "", 0, "", 0, StringTable.GetResourceString(303347), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(303402), 0, "", 0, "", 0, StringTable.GetResourceString(303445), 0, "", 0, "", 0, StringTable.GetResourceString(303488), 0, HeProperties)
                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(301397), 0, "", 0, StringTable.GetResourceString(302891), 0, StringTable.GetResourceString(74384), 0, "", 0, StringTable.GetResourceString(303527), 0, StringTable.GetResourceString(303532), 0, "", 0, StringTable.GetResourceString(124821), 0, StringTable.GetResourceString(3428), 0, HeProperties)

                    For q = 1 To NCount
                        NValue1 = N(1, q)
                        ' The total N adds rows 1 and 2 as stored. The D and dropout totals below
                        ' come from row 1 alone and are twice its values.
                        If N(1, q) <> MissingValue And N(2, q) <> MissingValue Then
                            NValueT = N(1, q) + N(2, q)
                        Else
                            NValueT = MissingValue
                        End If
                        InflateForDropout(NValue1, DValue1)
                        If NValue1 <> MissingValue Then
                            Drop1 = DValue1 - NValue1
                            ' Example at 15 percent: N 101 gives D 119 and a drop of 18, so the
                            ' totals are 238 and 36.
                            DValueT = 2 * DValue1
                            DropT = 2 * Drop1
                        Else
                            Drop1 = MissingValue
                            DValueT = MissingValue
                            DropT = MissingValue
                        End If

                        ReDim Cells(7)
                        Cells(1) = CStr(Percent1) & StringTable.GetResourceString(53004)
                        Cells(2) = NumberFormatter.FormatValue(NValue1, Decimals)
                        Cells(3) = NumberFormatter.FormatValue(NValueT, Decimals)
                        Cells(4) = NumberFormatter.FormatValue(DValue1, 0)
                        Cells(5) = NumberFormatter.FormatValue(DValueT, 0)
                        Cells(6) = NumberFormatter.FormatValue(Drop1, Decimals)
                        Cells(7) = NumberFormatter.FormatValue(DropT, Decimals)
                        ArgumentBridge.InvokeLateBound(Cells(1), 2, "", 0, Cells(2), 2, Cells(3), 2, "", 0, Cells(4), 2, Cells(5), 2, "", 0, Cells(6), 2, Cells(7), 2, HeProperties, "", 0)

                        If q <= MaxNotes Then
                            Notes(q) = StringTable.GetResourceString(303537)
                            Notes(q) = NumberFormatter.AppendText(Notes(q), StringTable.GetResourceString(301654), Cells(1), StringTable.GetResourceString(249219))
                            Notes(q) = NumberFormatter.AppendText(Notes(q), StringTable.GetResourceString(301663), Cells(4), StringTable.GetResourceString(249219))
                            Notes(q) = NumberFormatter.AppendText(Notes(q), StringTable.GetResourceString(301674), Cells(2), StringTable.GetResourceString(249219))
                        End If
                    Next q
                    HeProperties.AutoReport.NumExtraTableHorizontalLineSegments = 1
            End Select

            ' Definitions come after the table and before ApplyReportSettings. That call uses
            ' DecimalFormatKind.Minus1 here, while the other blocks in this module use Minus2. The
            ' notes block then opens its own page style.
            WriteDefinitions(HeProperties)
            ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            ' NCount decides which of two string-table headings WriteNote uses, and MaxNotes
            ' limits how many notes it reads.
            WriteNote(Notes, NCount, MaxNotes, HeProperties)
        End Sub

        ''' <summary>
        ''' Writes Notes(1..MaxNotes) as a block, skipping blank notes and trimming the rest, under
        ''' a heading chosen by whether NumRows exceeds 1. Nothing is written when MaxNotes is 0 or
        ''' less. Notes must have an upper bound of at least MaxNotes. It is Public and does not
        ''' check ShowDropoutReport, so it can be called directly.
        ''' </summary>
        Public Sub WriteNote(ByRef Notes() As String, ByRef NumRows As Integer, ByRef MaxNotes As Integer, ByRef HeProperties As PanelObjects.HeType)
            Dim Heading As String
            Dim i As Integer

            If NumRows > 1 Then
                Heading = StringTable.GetResourceString(303815)
            Else
                Heading = StringTable.GetResourceString(303868)
            End If

            If MaxNotes > 0 Then
                ArgumentBridge.ApplyPageStyle(1, 0)
                ArgumentBridge.SetReportTitle(Heading, 0, HeProperties)
                For i = 1 To MaxNotes
                    If Len(Trim(Notes(i))) > 0 Then
                        ArgumentBridge.AddReportLine(Trim(Notes(i)), 0, HeProperties, False, "", StringTable.GetResourceString(71756), 0)
                        ' A row break follows each written note except the one at index MaxNotes.
                        ' If the last note is blank, the written note before it still gets a
                        ' break.
                        If i < MaxNotes Then
                            ArgumentBridge.StartTableRow(HeProperties)
                        End If
                    End If
                Next i
                HeProperties.AutoReport.KeepReportTogetherOnOnePage = False
                ArgumentBridge.ApplyReportSettings(HeProperties, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus2, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            End If
        End Sub

        ''' <summary>
        ''' Puts the caller's title into the page title and starts the report title from a fixed
        ''' string-table entry; every branch of WriteResults calls it before its header rows.
        ''' </summary>
        Private Sub WriteTitle(ByVal Title As String, ByRef HeProperties As PanelObjects.HeType)
            HeProperties.PageTitle.Line1a = Title
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(303919), "", 0, HeProperties)
        End Sub

        ''' <summary>
        ''' Converts a size by a percentage. Ceiling divides by (1 - Percent/100) and rounds up,
        ''' giving the size that still leaves at least Value after Percent percent are lost. Floor
        ''' multiplies by the same factor and rounds down. Example at 15: Ceiling of 101 is
        ''' ceiling(118.82) = 119, and Floor of 119 is floor(101.15) = 101. A Percent outside the
        ''' open range 0 to 100, or a Value equal to MissingValue, returns Value unchanged, which
        ''' also avoids dividing by zero at 100.
        ''' </summary>
        Private Function AdjustForDropout(ByVal Value As Double, ByVal Percent As Double, ByVal Direction As RoundingDirection) As Double
            Dim Result As Double

            If Not (Value = MissingValue) And Percent > 0 And Percent < 100 Then
                Select Case Direction
                    Case RoundingDirection.Ceiling
                        Result = Math.Ceiling(Value / (1 - Percent / 100))
                    Case RoundingDirection.Floor
                        Result = Math.Floor(Value * (1 - Percent / 100))
                End Select
                Return Result
            End If

            Return Value
        End Function
    End Structure

    ''' <summary>
    ''' Numbers for one bin; it is serializable and is the element type of BinCollection.Bins.
    ''' </summary>
    <Serializable()>
    Public Structure BinDataType
        Public Count As Double
        Public Cum As Double
        Public Lower As Double
        Public Midpoint As Double
        Public Upper As Double
        Public GroupCum As Double
        Public GroupCumBefore As Double
    End Structure

    ''' <summary>
    ''' Bundles bins, point arrays and group statistics for one plot. Because the arrays are
    ''' references, copying a PlotData value shares them between the two copies.
    ''' </summary>
    Public Structure PlotData
        Public Bins As BinCollection
        Public Width As Double
        Public Symbols() As ModelTypes.DensityPoint
        Public Title As String
        Public Subtitle As String
        Public Lower2 As Double
        Public Markers() As ModelTypes.DensityPoint
        Public Upper2 As Double
        Public Spacing As Double
        Public Groups As GroupStatistics
    End Structure

    ''' <summary>
    ''' Plain record of counts and moments; it has no methods, so nothing here keeps Remaining
    ''' consistent with Total or Deviation consistent with Variance.
    ''' </summary>
    Public Structure LocalFitInput
        Public Weight As Double
        Public Rows As Integer
        Public Columns As Integer
        Public Total As Integer
        Public Remaining As Integer
        Public Mean As Double
        Public Variance As Double
        Public Deviation As Double
        Public Index As Integer
    End Structure

    ''' <summary>
    ''' A numbered series of Single values; Values is a reference, so copies of the structure share
    ''' it.
    ''' </summary>
    Public Structure FloatSeries
        Public Index As Integer
        Public Values() As Single
    End Structure

    ''' <summary>
    ''' Count reads the Count3 field and has no setter, so the two always agree; neither is tied to
    ''' the length of Series.
    ''' </summary>
    Public Structure SeriesGroup
        Public Count3 As Integer
        Public Series() As FloatSeries
        Public ReadOnly Property Count As Integer
            Get
                Return Count3
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Three symbol tables with a count for each. The counts are set separately from the arrays, so
    ''' nothing here keeps Primary equal to the length of PrimaryItems. Each alias returns the array
    ''' object itself, so an element changed through Set1 is seen through PrimaryItems.
    ''' </summary>
    Public Structure SymbolSet
        Public Primary As Integer
        Public Secondary As Integer
        Public Tertiary As Integer
        Public PrimaryItems() As PlotStructures.SymbolStructure
        Public SecondaryItems() As PlotStructures.SymbolStructure
        Public TertiaryItems() As PlotStructures.SymbolStructure
        ' The three tables under the names the symbol menus read them by.
        Public ReadOnly Property Count1 As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property Set1Size As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property Values1 As PlotStructures.SymbolStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Set1 As PlotStructures.SymbolStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Count2 As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property Set2Size As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property Values2 As PlotStructures.SymbolStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property Set2 As PlotStructures.SymbolStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property Count3 As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property Set3Size As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property Values3 As PlotStructures.SymbolStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property Set3 As PlotStructures.SymbolStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' DropoutType passes Ceiling for every inflation it performs; Floor selects the reverse
    ''' conversion in AdjustForDropout.
    ''' </summary>
    Public Enum RoundingDirection
        Ceiling
        Floor
    End Enum

    ''' <summary>
    ''' One labelled series of doubles with a width and a kind code; Data is shared by copies of the
    ''' structure.
    ''' </summary>
    Public Structure ValueSeries
        Public Width As Double
        Public Label As String
        Public Kind As Integer
        Public Data() As Double
    End Structure

    ''' <summary>
    ''' Wraps the bin array so that PlotData can hold it as a single field.
    ''' </summary>
    Public Structure BinCollection
        Public Bins() As BinDataType
    End Structure

    ''' <summary>
    ''' Same three-table layout as SymbolSet, for line formats. The alias properties are read-only,
    ''' but they return the arrays themselves, so elements can still be changed through them.
    ''' </summary>
    Public Structure LineFormatSet
        Public Primary As Integer
        Public Secondary As Integer
        Public Tertiary As Integer
        Public PrimaryItems() As PlotStructures.LineFormatStructure
        Public SecondaryItems() As PlotStructures.LineFormatStructure
        Public TertiaryItems() As PlotStructures.LineFormatStructure
        ' The same three tables under the names the drawing code reads them by: Standard, Set1,
        ' Values1, A and Base are the primary table, Default, 2, B and Object the secondary one,
        ' Custom, 3, C and Dictionary the tertiary one.
        Public ReadOnly Property StandardCount As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property Count1 As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property Set1Size As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property StandardItems As PlotStructures.LineFormatStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Values1 As PlotStructures.LineFormatStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Set1 As PlotStructures.LineFormatStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property LineStyleGroup As PlotStructures.LineFormatStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property DefaultCount As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property Count2 As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property Set2Size As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property DefaultItems As PlotStructures.LineFormatStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property Values2 As PlotStructures.LineFormatStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property Set2 As PlotStructures.LineFormatStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property LineStylePath As PlotStructures.LineFormatStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property CustomCount As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property Count3 As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property Set3Size As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property CustomItems As PlotStructures.LineFormatStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property Values3 As PlotStructures.LineFormatStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property Set3 As PlotStructures.LineFormatStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property LineStyleArrow As PlotStructures.LineFormatStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Adds two Color fields beside the three index tables; the color fields have no alias
    ''' properties, and the counts are not tied to the array lengths.
    ''' </summary>
    Public Structure ColorIndexSet
        Public PrimaryColor As Color
        Public SecondaryColor As Color
        Public Primary As Integer
        Public Secondary As Integer
        Public Tertiary As Integer
        Public PrimaryIndexes() As Integer
        Public SecondaryIndexes() As Integer
        Public TertiaryIndexes() As Integer
        ' The same three tables under the names the drawing code reads them by: Standard, Set1,
        ' Values1, A and Base are the primary table, Default, 2, B and Object the secondary one,
        ' Custom, 3, C and Dictionary the tertiary one.
        Public ReadOnly Property StandardCount As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Base_Count As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property StandardItems As Integer()
            Get
                Return PrimaryIndexes
            End Get
        End Property
        Public ReadOnly Property AutoColorA As Integer()
            Get
                Return PrimaryIndexes
            End Get
        End Property
        Public ReadOnly Property ColorsPointsLime As Integer()
            Get
                Return PrimaryIndexes
            End Get
        End Property
        Public ReadOnly Property NormalColors As Integer()
            Get
                Return PrimaryIndexes
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Base_Values As Integer()
            Get
                Return PrimaryIndexes
            End Get
        End Property
        Public ReadOnly Property DefaultCount As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Object_Count As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property DefaultItems As Integer()
            Get
                Return SecondaryIndexes
            End Get
        End Property
        Public ReadOnly Property AutoColorB As Integer()
            Get
                Return SecondaryIndexes
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Object_Values As Integer()
            Get
                Return SecondaryIndexes
            End Get
        End Property
        Public ReadOnly Property CustomCount As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Dictionary_Count As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property CustomItems As Integer()
            Get
                Return TertiaryIndexes
            End Get
        End Property
        Public ReadOnly Property AutoColorC As Integer()
            Get
                Return TertiaryIndexes
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Dictionary_Values As Integer()
            Get
                Return TertiaryIndexes
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' A scale and label with an array of per-group statistics; copies share the Groups array.
    ''' </summary>
    Public Structure GroupedData
        Public Scale As Double
        Public Label As String
        Public Groups() As GroupStatistics
    End Structure

    ''' <summary>
    ''' FirstIndex and LastIndex are plain integers that nothing here checks against the bounds of
    ''' the arrays.
    ''' </summary>
    Public Structure GroupStatistics
        Public LowerBounds() As Double
        Public UpperBounds() As Double
        Public FirstIndex As Integer
        Public LastIndex As Integer
        Public Center As Double
        Public Means() As Double
        Public Values() As Double
    End Structure

    ''' <summary>
    ''' Same three-table layout for fills, with more alias names. Every alias of a table returns the
    ''' same array and count as its Primary, Secondary or Tertiary field.
    ''' </summary>
    Public Structure FillSet
        Public Primary As Integer
        Public Secondary As Integer
        Public Tertiary As Integer
        Public PrimaryItems() As PlotStructures.FillStructure
        Public SecondaryItems() As PlotStructures.FillStructure
        Public TertiaryItems() As PlotStructures.FillStructure
        ' The same three tables under the names the drawing code reads them by: Standard, Set1,
        ' Values1, A and Base are the primary table, Default, 2, B and Object the secondary one,
        ' Custom, 3, C and Dictionary the tertiary one.
        Public ReadOnly Property StandardCount As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property Count1 As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Base_Count As Integer
            Get
                Return Primary
            End Get
        End Property
        Public ReadOnly Property StandardItems As PlotStructures.FillStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Values1 As PlotStructures.FillStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property Fills As PlotStructures.FillStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property AutoFillA As PlotStructures.FillStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Base_Values As PlotStructures.FillStructure()
            Get
                Return PrimaryItems
            End Get
        End Property
        Public ReadOnly Property DefaultCount As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property Count2 As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Object_Count As Integer
            Get
                Return Secondary
            End Get
        End Property
        Public ReadOnly Property DefaultItems As PlotStructures.FillStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property Values2 As PlotStructures.FillStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property AutoFillB As PlotStructures.FillStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Object_Values As PlotStructures.FillStructure()
            Get
                Return SecondaryItems
            End Get
        End Property
        Public ReadOnly Property CustomCount As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property Count3 As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Dictionary_Count As Integer
            Get
                Return Tertiary
            End Get
        End Property
        Public ReadOnly Property CustomItems As PlotStructures.FillStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property Values3 As PlotStructures.FillStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property AutoFillC As PlotStructures.FillStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
        Public ReadOnly Property pd_Palette_Main_Background_Dictionary_Values As PlotStructures.FillStructure()
            Get
                Return TertiaryItems
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Three integer positions; the brackets let the keyword End be used as a field name.
    ''' </summary>
    Public Structure TripleCounter
        Public Begin As Integer
        Public Middle As Integer
        Public [End] As Integer
    End Structure

    ''' <summary>
    ''' Values follow declaration order from 0, and the two alias members take the values of
    ''' OneGroupN and GroupSetN. A Select Case on OneGroupN therefore also catches SingleGroup, and
    ''' AverageGroups behaves as GroupSetN everywhere in DropoutType. Inserting a member before the
    ''' aliases shifts the numbers of the members after it.
    ''' </summary>
    Public Enum ProcedureType
        OneGroupN
        TwoGroupN
        OneGroupNAlt
        TwoGroupNAlt
        GroupSetN
        OneGroupRate
        OneGroupRateAlt
        GroupSetRate
        GroupSetRateAlt
        SingleGroup = OneGroupN
        AverageGroups = GroupSetN
    End Enum

    ''' <summary>
    ''' Plain settings record. Copying it copies the scalars but shares the header, footer, factor,
    ''' value and note arrays.
    ''' </summary>
    Public Structure ReportOptions
        Public LeftMargin As Double
        Public RightMargin As Double
        Public Footer As String
        Public PageLimit As Integer
        Public HeaderLines() As String
        Public FooterLines() As String
        Public Tolerance As Double
        Public Decimals As Integer
        Public Spacing As Double
        Public TopOffset As Integer
        Public BottomOffset As Integer
        Public LeftOffset As Integer
        Public RightOffset As Integer
        Public LineWeight As Integer
        Public FontSize As Integer
        Public Padding As Integer
        Public Gap As Integer
        Public ColumnCount As Integer
        Public RowCount As Integer
        Public Indent As Integer
        Public Extra As Integer
        Public Height As Integer
        Public Depth As Integer
        Public Angle As Integer
        Public Order As Integer
        Public Factors() As PanelObjects.FactorType
        Public SymbolCount As Integer
        Public GroupCount As Integer
        Public Values() As ConfigValues.ValueType
        Public Notes() As String
    End Structure

    ''' <summary>
    ''' Margins, grid size and a text block, copied by value apart from any arrays inside TextBlock.
    ''' </summary>
    Public Structure ReportValues
        Public LeftMargin As Double
        Public RightMargin As Double
        Public TopMargin As Double
        Public BottomMargin As Double
        Public Gutter As Double
        Public Rows As Integer
        Public Columns As Integer
        Public Padding As Integer
        Public TextBlock As PanelObjects.StringSetB
        Public Sequence As Integer
    End Structure

    ''' <summary>
    ''' Same three-table layout as FillSet for gradients, without alias properties.
    ''' </summary>
    Public Structure GradientSet
        Public Primary As Integer
        Public Secondary As Integer
        Public Tertiary As Integer
        Public PrimaryItems() As PlotStructures.GradientStructure
        Public SecondaryItems() As PlotStructures.GradientStructure
        Public TertiaryItems() As PlotStructures.GradientStructure
    End Structure

    ''' <summary>
    ''' Position and text of one label; Style is a Short, unlike the Integer fields around it.
    ''' </summary>
    Public Structure LabelInfo
        Public Row As Integer
        Public Column As Integer
        Public Style As Short
        Public Text As String
    End Structure

End Module
