' Turns panel inputs into a layout of sets and groups, splits an overall sample size across those
' groups or strata, and routes procedure ids to report and label routines. AllocateGroups fills
' fixed tables of panel line numbers and decides from one panel value how many sets are active. It
' also records each set's group count and the 1-based index of its first group. ComputeGroupSizes
' relies on the NGroups, MaxSets and per-set arrays that AllocateGroups sized, and
' ComputeStrataSizes applies the same proportional split to strata. DispatchRecord resets three
' layout options, hands the id to one routine chosen by range, and then calls FinishReport
' unconditionally.
Partial Module LayoutBuilder5
    ''' <summary>
    ''' Fills the line tables and the set and group layout in details. The tables have 16 entries,
    ''' and groupLines is read at every set index up to MaxSets, so MaxSets must not pass 15.
    ''' setLabels must hold at least lastSet + 1 entries.
    ''' </summary>
    Public Sub AllocateGroups(ByVal panelType As Integer, ByRef labelLines As Integer(), ByRef valueLines As Integer(), ByRef groupLines As Integer(), ByRef percentLines As Integer(), ByRef detailLines As Integer(), _
      ByRef allocLines As Integer(), ByRef firstSet As Integer, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef setLabels As String(), _
      ByRef panels As PanelObjects.PanelObjType())
        'Inputs:
        '	Set MCS = 1, WRTS = 2, ORTS = 3, PSS = 4 for screen panels
        ' Initialize the list of panel lines that are control lines
        '-----------------------------
        Dim lastSet, setIdx, labelIdx As Integer
        labelLines = New Integer() {0, 0, 0, 0, 0, 141, 65, 66, 67, 68, 69, 123, 124, 125, 126, 127}
        valueLines = New Integer() {0, 0, 0, 0, 0, 194, 195, 196, 197, 198, 199, 200, 201, 202, 204, 205}
        ' Each table is indexed by set number; entry i of groupLines names the panel whose
        ' Values2(0) gives set i's group count, and entries 0 to 4 are zero.
        groupLines = New Integer() {0, 0, 0, 0, 0, 142, 143, 144, 73, 74, 75, 77, 78, 79, 145, 146}
        percentLines = New Integer() {0, 0, 0, 0, 0, 4, 167, 180, 182, 184, 186, 206, 207, 208, 209, 210}
        detailLines = New Integer() {0, 0, 0, 0, 0, 141, 65, 66, 67, 68, 69, 123, 124, 125, 126, 127}
        Select Case panelType
            'MCS
            Case 1
                ' MCS and WRTS get identical allocation lines; every other panel type gets a
                ' one-element array holding 0.
                allocLines = New Integer() {0, 0, 0, 0, 0, 170, 171, 172, 173, 174, 175, 176, 177, 178, 179, 181}
                'WRTS
            Case 2
                allocLines = New Integer() {0, 0, 0, 0, 0, 170, 171, 172, 173, 174, 175, 176, 177, 178, 179, 181}
                'ORTS/PSS
            Case Else
                allocLines = New Integer() {0}
        End Select
        ' lastSet is the highest set index the per-set arrays can hold, ten past the first.
        lastSet = firstSet + 10
        ' A zero in panel 107 limits the active sets to five (firstSet to firstSet + 4); otherwise
        ' all eleven are used. The arrays are sized to lastSet in both cases.
        If panels(107).Values2(0) = 0 Then
            details.MaxSets = firstSet + 4
        Else
            details.MaxSets = lastSet
        End If
        ' ReDim without Preserve discards and zeroes all nine per-set arrays, so per-set inputs
        ' such as PcntSet or NiSet must be filled after this call.
        ReDim details.FirstGrpInSet(lastSet), details.NGroups(lastSet), details.MultSet(lastSet), details.MSet(lastSet), details.KiSet(lastSet), details.PcntSet(lastSet), details.SDset(lastSet), details.PevSet(lastSet), details.NiSet(lastSet)
        details.NumGroups = 0
        For setIdx = firstSet To details.MaxSets
            ' The first set always holds exactly one group whatever the panel says; later sets
            ' take the absolute value of their panel, so a negative entry counts the same as a
            ' positive one.
            If setIdx = firstSet Then
                details.NGroups(setIdx) = 1
            Else
                details.NGroups(setIdx) = System.Math.Abs(CInt(panels(groupLines(setIdx)).Values2(0)))
            End If
            ' Sets with no groups keep FirstGrpInSet at 0. Example: firstSet 5 with counts 1, 2,
            ' 0, 3 gives FirstGrpInSet 1, 2, 0, 4 and NumGroups 6.
            If details.NGroups(setIdx) >= 1 Then
                details.FirstGrpInSet(setIdx) = details.NumGroups + 1
                details.NumGroups = details.NumGroups + details.NGroups(setIdx)
            End If
        Next setIdx
        'Set labels  blank if no groups in the set:
        For labelIdx = firstSet To lastSet
            ' Runs to lastSet rather than MaxSets, so when only five sets are active the other six
            ' labels are also blanked, because their NGroups stayed 0 after the ReDim.
            If details.NGroups(labelIdx) < 1 Then setLabels(labelIdx) = ""
        Next labelIdx
    End Sub
    ''' <summary>
    ''' Fills the per-group sample sizes Ni according to InputPower. It expects NGroups and MaxSets
    ''' from AllocateGroups and the per-set inputs (PcntSet, NiSet, NBase, N) already set. Groups
    ''' are numbered from 1 across sets in set order, and index 0 of each array is unused.
    ''' </summary>
    Public Sub ComputeGroupSizes(ByRef firstSet As Integer, ByRef details As WinRatioTypes.MCcntlPropDetailType)

        Dim setIdx, grpIdx, grpNo As Integer
        Dim ratioSum As Double
        Dim smallIdx As Integer
        Dim totalN As Double
        Dim setNo As Integer
        Dim grpInSet As Integer
        Dim excess As Double
        Dim noChange As Integer
        Dim remaining As Double
        Dim pos As Integer
        Dim shortfall As Double
        Dim addPos As Integer
        Dim addIdx As Double
        'Compute total number of groups
        Dim grpCount, setNum, grpOfSet As Integer
        ' NumGroups is recounted here so it matches NGroups even if they changed after
        ' AllocateGroups.
        details.NumGroups = 0
        For setIdx = firstSet To details.MaxSets
                If details.NGroups(setIdx) >= 1 Then details.NumGroups = details.NumGroups + details.NGroups(setIdx)
        Next setIdx
        ' SetLab is resized and cleared on every call.
        ReDim details.SetLab(details.NumGroups)
        ' InputPower -1, or any value other than 0, 2 or 3, leaves Ni, ARatio and Pcnt as they
        ' were.
        Select Case details.InputPower
            Case -1
                'nothing to do
                'same ss in all groups
            Case 0
                ' Equal allocation: every group gets NBase, while ARatio and Pcnt are cleared by
                ' the ReDim and stay zero.
                ReDim details.Ni(details.NumGroups), details.ARatio(details.NumGroups), details.Pcnt(details.NumGroups)
                For grpIdx = 1 To details.NumGroups
                    details.Ni(grpIdx) = details.NBase
                Next grpIdx
            Case 2
                'calculate based on overall sample size
                ReDim details.Ni(details.NumGroups), details.ARatio(details.NumGroups), details.Pcnt(details.NumGroups)
                grpNo = 0
                ratioSum = 0
                ' With fewer units than groups, the first N groups get one unit each and the rest
                ' get none; for N = 2 and four groups, Ni is 1, 1, 0, 0.
                If details.N < details.NumGroups Then
                    For smallIdx = 1 To details.NumGroups
                        If smallIdx <= details.N Then
                            details.Ni(smallIdx) = 1
                        Else
                            details.Ni(smallIdx) = 0
                        End If
                    Next smallIdx
                Else
                    For setNo = firstSet To details.MaxSets
                        For grpInSet = 1 To details.NGroups(setNo)
                            grpNo = grpNo + 1
                            ' Every group in a set shares that set's ratio, taken as an absolute
                            ' value.
                            details.ARatio(grpNo) = System.Math.Abs(details.PcntSet(setNo))
                            ratioSum = ratioSum + details.ARatio(grpNo)
                        Next grpInSet
                    Next setNo
                    ' All-zero ratios would divide by zero, so the sum is forced to 1. Every Ni
                    ' then floors at 1, and the shortfall step below spreads the rest.
                    If ratioSum <= 0.0# Then ratioSum = 1.0#
                    totalN = 0
                    For grpNo = 1 To details.NumGroups
                        details.Pcnt(grpNo) = details.ARatio(grpNo) / ratioSum * 100.0#
                        ' Abs(Int(-x)) rounds a positive x up, so each group gets the ceiling of
                        ' its share. Example: N = 10 with ratios 1, 1, 2 gives 2.5, 2.5 and 5,
                        ' rounded up to 3, 3 and 5 for a total of 11.
                        details.Ni(grpNo) = System.Math.Abs(Int(-details.N * details.ARatio(grpNo) / ratioSum))
                        ' Each group gets at least one unit, even with a zero ratio.
                        If details.Ni(grpNo) < 1.0# Then details.Ni(grpNo) = 1.0#
                        totalN = totalN + details.Ni(grpNo)
                    Next grpNo
                    ' Rounding up can overshoot N, so the excess is removed one unit at a time,
                    ' starting at the last group and cycling backward while skipping groups
                    ' already at 1. In the example, group 3 drops from 5 to 4, giving 3, 3, 4.
                    If totalN > details.N Then
                        excess = totalN - details.N
                        pos = details.NumGroups + 1
                        remaining = excess
                        noChange = 0
                        Do
                            pos = pos - 1
                            If pos <= 0 Then pos = details.NumGroups
                            If details.Ni(pos) > 1.0# Then
                                details.Ni(pos) -= 1.0#
                                remaining -= 1.0#
                                noChange = 0
                            Else
                                noChange = noChange + 1
                            End If
                        Loop Until (remaining <= 0.0#) Or noChange = details.NumGroups
                    ElseIf totalN < details.N Then
                        ' A shortfall is added one unit at a time, cycling backward from the last
                        ' group. Example: N = 5 with three zero-ratio groups gives 1, 1, 1, then
                        ' groups 3 and 2 gain one each for 1, 2, 2.
                        shortfall = details.N - totalN
                        addPos = details.NumGroups + 1
                        For addIdx = 1.0# To shortfall
                            addPos = addPos - 1
                            If addPos <= 0 Then addPos = details.NumGroups
                            details.Ni(addPos) = details.Ni(addPos) + 1.0#
                        Next addIdx
                    End If
                End If
                'ni can vary
            Case 3
                'Input sample sizes
                ReDim details.Ni(details.NumGroups), details.ARatio(details.NumGroups), details.Pcnt(details.NumGroups)
                grpCount = 0
                For setNum = firstSet To details.MaxSets
                    For grpOfSet = 1 To details.NGroups(setNum)
                        grpCount = grpCount + 1
                        ' Input sample sizes: each group copies its set's NiSet value, and ARatio
                        ' and Pcnt stay zero after the ReDim.
                        details.Ni(grpCount) = details.NiSet(setNum)
                    Next grpOfSet
                Next setNum
        End Select
    End Sub
    ''' <summary>
    ''' Applies the proportional split from ComputeGroupSizes to strata, writing Nh, with the case
    ''' chosen by InAllocP. Sets are read from 1 to MaxSets rather than from a first set. NumStrata
    ''' is not recounted, so it must already equal the sum of NStrata over those sets.
    ''' </summary>
    Public Sub ComputeStrataSizes(ByRef strata As WinRatioTypes.WinRatioStrataType, ByRef details As WinRatioTypes.WinRatioStrataDetailType)
        Dim lastSet, strataIdx As Integer
        Dim ratioSum As Double
        Dim smallIdx As Integer
        Dim totalN As Double
        Dim setNo, strataInSet As Integer
        Dim excess As Double
        Dim noChange As Integer
        Dim remaining As Double
        Dim pos As Integer
        Dim shortfall As Double
        Dim addPos As Integer
        Dim addIdx As Double
        Dim strataCount As Integer
        lastSet = details.MaxSets
        ' Every SolveFor value reaches the inner Select through Case Else.
        Select Case strata.SolveFor
            Case Else
                Select Case details.InAllocP
                    ' InAllocP 0, or any value other than 2 or 3, leaves Nh untouched.
                    Case 0
                    Case 2
                        ReDim details.Nh(details.NumStrata), details.ARatio(details.NumStrata), details.Pcnt(details.NumStrata)
                        strataIdx = 0
                        ratioSum = 0
                        ' With fewer units than strata, the first N strata get one unit each and
                        ' the rest get none.
                        If details.N < details.NumStrata Then
                            For smallIdx = 1 To details.NumStrata
                                If smallIdx <= details.N Then
                                    details.Nh(smallIdx) = 1
                                Else
                                    details.Nh(smallIdx) = 0
                                End If
                            Next smallIdx
                        Else
                            For setNo = 1 To details.MaxSets
                                For strataInSet = 1 To details.NStrata(setNo)
                                    strataIdx = strataIdx + 1
                                    details.ARatio(strataIdx) = System.Math.Abs(details.PcntSet(setNo))
                                    ratioSum = ratioSum + details.ARatio(strataIdx)
                                Next strataInSet
                            Next setNo
                            ' Same guard as for groups: a zero ratio sum becomes 1, so every
                            ' stratum floors at one unit.
                            If ratioSum <= 0.0# Then ratioSum = 1.0#
                            totalN = 0
                            For strataIdx = 1 To details.NumStrata
                                details.Pcnt(strataIdx) = details.ARatio(strataIdx) / ratioSum * 100.0#
                                ' Each stratum gets the ceiling of its share of N, at least 1. The
                                ' total is then trimmed or topped up one unit at a time, cycling
                                ' backward from the last stratum, exactly as for groups.
                                details.Nh(strataIdx) = System.Math.Abs(Int(-details.N * details.ARatio(strataIdx) / ratioSum))
                                If details.Nh(strataIdx) < 1.0# Then details.Nh(strataIdx) = 1.0#
                                totalN = totalN + details.Nh(strataIdx)
                            Next strataIdx
                            If totalN > details.N Then
                                excess = totalN - details.N
                                pos = details.NumStrata + 1
                                remaining = excess
                                noChange = 0
                                Do
                                    pos = pos - 1
                                    If pos <= 0 Then pos = details.NumStrata
                                    If details.Nh(pos) > 1.0# Then
                                        details.Nh(pos) -= 1.0#
                                        remaining -= 1.0#
                                        noChange = 0
                                    Else
                                        noChange = noChange + 1
                                    End If
                                Loop Until (remaining <= 0.0#) Or noChange = details.NumStrata
                            ElseIf totalN < details.N Then
                                shortfall = details.N - totalN
                                addPos = details.NumStrata + 1
                                For addIdx = 1.0# To shortfall
                                    addPos = addPos - 1
                                    If addPos <= 0 Then addPos = details.NumStrata
                                    details.Nh(addPos) = details.Nh(addPos) + 1.0#
                                Next addIdx
                            End If
                        End If
                        'ni can vary
                    Case 3
                        ' Resizing clears Nh, ARatio and Pcnt, which are left at zero.
                        ReDim details.Nh(details.NumStrata), details.ARatio(details.NumStrata), details.Pcnt(details.NumStrata)
                        strataCount = 0

                End Select
        End Select

    End Sub
End Module
Module RecordRouter
    ''' <summary>
    ''' Passes procedureId and labels to one routine picked by id, then finishes the report. An id
    ''' that matches no Case calls nothing before FinishReport.
    ''' </summary>
    Public Sub DispatchRecord(ByRef procedureId As Integer, ByRef labels As String())
        ' These options are set before dispatch, so the chosen routine and FinishReport both see
        ' them.
        Globals.Options2.LayoutTertiary = 0
        Globals.Options2.LayoutPrimary = 0
        Globals.Options2.LayoutSecondary = 10
        ' Only the first matching clause runs, so an id added to a later clause has no effect if
        ' an earlier clause already covers it.
        Select Case procedureId
            Case 5, 396
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 40, 41, 671
                Call ReportWriterB.WriteReport(procedureId, labels)
            Case 67, 68, 69
                'Mead Design
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 84
                'Compare Two Correlations
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 92 To 99
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 100 To 135, 520 To 533, 553 To 555
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 139 To 143
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 157 To 163
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 164, 165
                Call ReportWriterD.WriteReport(procedureId, labels)
            Case 166, 167
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 168, 169
                Call ReportWriterE.WriteReport(procedureId, labels)
            Case 170 To 174
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 649
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 181 To 188, 346
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 189, 190
                Call ReportWriterD.WriteReport(procedureId, labels)
            Case 191 To 197, 645, 646
                'Compare Two Means
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 199
                'Compare Two Proportions
                Call ReportWriterB.WriteReport(procedureId, labels)
            Case 200, 201, 647, 203, 204, 560, 567, 206, 207
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 211 To 216
                Call ReportWriterD.WriteReport(procedureId, labels)
            Case 217 To 234
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 235 To 238
                Call ReportWriterE.WriteReport(procedureId, labels)
            Case 239, 240
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 241 To 250
                'logistic regression
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 251
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 252, 253
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 254, 255
                Call LabelBuilder.BuildLabels(procedureId, labels)
            Case 256 To 259
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 288
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
            Case 288, 289
                Call ReportWriterE.WriteReport(procedureId, labels)
            Case 291 'beta reg
                Call ReportWriterF.WriteReport(procedureId, labels)
            Case 292, 293, 291
                Call ReportWriterG.WriteReport(procedureId, labels)
            Case 296
                Call ReportWriterH.WriteReport(procedureId, labels)
            Case 297 'ANOVAREM
                Call ReportWriterE.WriteReport(procedureId, labels)
            Case 300, 301, 302, 303, 304, 306, 307, 308, 309, 310
                Call ErrorCodeMapper.GetErrorDetails(procedureId, labels)
        End Select

        ' Runs for every id after whichever routine ran, with labels as that routine left them.
        Call ReportFinalizer.FinishReport(procedureId, labels)
    End Sub
End Module
Module LabelBuilder
    ''' <summary>
    ''' Because labels is ByRef, this replaces the caller's array with a fresh seven-element one
    ''' (indexes 0 to 6). Only entries 1, 4 and 6 are filled; the rest stay Nothing.
    ''' </summary>
    Public Sub BuildLabels(ByRef procedureId As Integer, ByRef labels As String())

        ReDim labels(6)
        ' The title comes from the Tests entry for this id, so procedureId must be a valid index
        ' into Globals.Tests.
        labels(1) = Globals.Tests(procedureId).Title
        labels(4) = StringTable.GetResourceString(87639)
        labels(6) = StringTable.GetResourceString(245105)
    End Sub
End Module
