' Searches for per-group sample sizes by repeated power calculations over the treatment groups.
' Each of the two search routines first flattens the treatment sets at indexes 5 through MaxSets
' into 1-based per-group arrays. It then chooses a search mode from Nsearch: one common base size,
' one shared size for every group after the first, a base size scaled by per-group ratios, a
' separate search for each group, or a ratio search followed by per-group searches. Every search
' loop calls AdvanceStep, computes power, and passes the loop record to
' PowerSearchStep.UpdateBoundsFromParms, and it stops when Lower meets Upper or Finish is set.
' Afterwards the group labels, rates and counts are rebuilt, and the clone that was searched is
' assigned back to detail.
Imports GroupSequential.WinRatioTypes

Partial Module PowerSearchRoutines
    ''' <summary>
    ''' The group arrays built below are written into detail itself. The searches then run on a
    ''' clone, PDt, and at the end detail is replaced by a clone of PDt. Groups are numbered 1 to
    ''' NumGroups.
    ''' </summary>
    Private Sub SearchSampleSizeAlt(ByRef searchValue As System.Double, ByRef cntlProp As MCcntlPropType, ByRef detail As MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        With detail
            ' NumGroups is rebuilt from scratch and counts only sets 5 through MaxSets. A set with
            ' a zero or negative group count adds nothing, so NGroups(5)=1, NGroups(6)=2 and
            ' NGroups(7)=0 give 3.
            .NumGroups = 0

            For i = 5 To .MaxSets
                If .NGroups(i) < 1 Then Continue For
                .NumGroups += .NGroups(i)
            Next
            Dim n As Integer = 0
            ' Visual Basic array bounds are upper indexes, so New Double(NumGroups) has
            ' NumGroups+1 slots. The fill loop below starts at index 1, which leaves index 0
            ' unused.
            .P = New Double(.NumGroups) {}
            .ARatio = New Double(.NumGroups) {}
            .Gcnt = New Integer(.NumGroups) {}
            .SetLab = New String(.NumGroups) {}
            ' n1 numbers the sets from 0, so the set at index 5 gets the label "0" and index 6
            ' gets "1". These numeric labels are replaced by text after the search.
            Dim n1 As Integer = -1
            For i = 5 To .MaxSets
                n1 += 1
                ' MultipleTreatmentSets is added to here for each set with more than one group,
                ' and it is not reset to zero first.
                If .NGroups(i) > 1 Then .MultipleTreatmentSets += 1
                ' Every group in a set takes that set's PSet rate and MultSet ratio. In the
                ' example above, groups 2 and 3 both carry the values of set 6.
                For j = 1 To .NGroups(i)
                    n += 1
                    .P(n) = .PSet(i)
                    .ARatio(n) = .MultSet(i)
                    .SetLab(n) = n1.ToString
                    ' Gcnt is written only on a set's first group, so later groups of the same set
                    ' keep 0 in this pass.
                    If j <> 1 Then Continue For
                    .Gcnt(n) = .NGroups(i)
                Next
            Next
            ' Ni and Nc hold the per-group sizes that the search modes write. They start at zero.
            .Ni = New Double(.NumGroups) {}
            .Nc = New Double(.NumGroups) {}

            ' From here on the search changes only PDt. The arrays on detail stay as built above
            ' until the final assignment.
            Dim PDt As MCcntlPropDetailType = CType(detail.Clone, MCcntlPropDetailType)
            With PDt
                ' Nsearch selects the search mode. A value outside 0 to 4 runs no search and goes
                ' straight to the relabelling.
                Select Case PDt.Nsearch


                    ' Mode 0 sets every ratio to 1 and searches a single common size, with
                    ' InputPower 0. Inside its loop the only PDt field written before each
                    ' ComputeGroupPower call is NBase, and Nc and Ni are left as they were.
                    Case Is = 0
                        FormLauncher.ClampSampleSize(searchValue)
                        For i = 1 To .NumGroups
                            .ARatio(i) = 1.0#
                        Next
                        ' PowerCalc has one slot per group. FindMinimumPower reads it from index 2
                        ' upward after ComputeGroupPower runs.
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 0
                        Dim NtLoop As New MALoopParmsType
                        With NtLoop
                            .InitDefaults()
                            ' On each pass, AdvanceStep takes the iteration count and the bounds
                            ' and sets the next NBase. The group powers are then computed and the
                            ' weakest of groups 2 onward is stored as MinPower. ParmDbl records
                            ' the trial value before UpdateBoundsFromParms receives PDt.Power, the
                            ' loop record and searchValue. The exit test reads Lower, Upper and
                            ' Finish from that record.
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With

                    ' Mode 1 keeps group 1 at NBase and searches one size that groups 2 onward
                    ' share, with InputPower -1.
                    Case Is = 1

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        Dim NcLoop As New MALoopParmsType
                        With NcLoop
                            .InitDefaults()
                            ' TrialNt starts at 0 and keeps its value from one pass to the next.
                            ' It is the value stepped in this mode, so ParmDbl records it instead
                            ' of NBase.
                            Dim TrialNt As Double = 0.0#
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, TrialNt)
                                ' Group 1 has Nc = Ni = NBase. Every other group has Nc = NBase
                                ' and Ni = TrialNt, so N = NBase + (NumGroups - 1) * TrialNt. For
                                ' example, NBase 100, three groups and TrialNt 60 give N = 220.
                                For i = 1 To PDt.NumGroups
                                    If i = 1 Then
                                        PDt.Nc(1) = PDt.NBase
                                        PDt.Ni(1) = PDt.NBase
                                        PDt.N = PDt.NBase
                                    Else
                                        PDt.Nc(i) = PDt.NBase
                                        PDt.Ni(i) = TrialNt
                                        PDt.N += PDt.Ni(i)
                                    End If
                                Next i
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NcLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish

                        End With


                    ' Mode 2 searches NBase, and each group's Ni follows it through that group's
                    ' ratio, with InputPower 1. For example, NBase 40 with ratios 1, 1.5 and 2
                    ' gives Ni of 40, 60 and 80 and N of 180.
                    Case Is = 2
                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 1
                        Dim MultLoop As New MALoopParmsType
                        With MultLoop
                            .InitDefaults()
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                ' N is reset on every pass because the loop below adds each
                                ' group's Ni into it.
                                PDt.N = 0
                                For i = 1 To PDt.NumGroups
                                    ' Every group's Nc copies the value held in Nc(1). This loop
                                    ' never sets Nc(1) from NBase.
                                    PDt.Nc(i) = PDt.Nc(1)
                                    ' Taking the absolute value keeps Ni non-negative even when a
                                    ' ratio is negative.
                                    PDt.Ni(i) = MathHelper.AbsValue(PDt.NBase * PDt.ARatio(i))
                                    PDt.N += PDt.Ni(i)
                                Next
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, MultLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With


                    ' Mode 3 searches each group from 2 upward on its own. Group i's search
                    ' finishes before group i+1 begins, and each group keeps the Ni it reached.
                    Case Is = 3

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        ' Each group gets its own loop record, with its own bounds, TrialNt and
                        ' iteration count. The searches use elements 2 upward.
                        Dim NtLoop(.NumGroups) As MALoopParmsType
                        For i = 1 To .NumGroups
                            NtLoop(i).InitDefaults()
                        Next
                        ReDim .PowerCalc(.NumGroups)
                        For i = 2 To .NumGroups
                            Do
                                ' Group 1 and N are set back to NBase only on the passes for group
                                ' 2. On the passes for later groups, N carries over and still
                                ' gains each trial size.
                                If i = 2 Then
                                    PDt.Nc(1) = PDt.NBase
                                    PDt.Ni(1) = PDt.NBase
                                    PDt.N = PDt.NBase
                                End If
                                AdvanceStep(NtLoop(i).iter, NtLoop(i).Lower, NtLoop(i).Upper, NtLoop(i).TrialNt)
                                PDt.Nc(i) = PDt.NBase
                                PDt.Ni(i) = NtLoop(i).TrialNt
                                PDt.N += PDt.Ni(i)
                                ' After the call this mode reads only PowerCalc(i), so MinPower is
                                ' that one group's power rather than a minimum over all groups.
                                ComputeSingleGroupPower(i, cntlProp, PDt)
                                NtLoop(i).MinPower = PDt.PowerCalc(i)
                                NtLoop(i).ParmDbl = NtLoop(i).TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop(i), searchValue, panel)
                            Loop Until NtLoop(i).Lower = NtLoop(i).Upper Or NtLoop(i).Finish
                        Next i
                        ' TempPwr ends as the lowest power among groups 2 onward. It stays 1.0 if
                        ' no power is lower or if NumGroups is below 2, which is the same rule
                        ' FindMinimumPower applies.
                        Dim TempPwr As Double = 1.0#
                        For i = 2 To .NumGroups
                            If PDt.PowerCalc(i) < TempPwr Then TempPwr = PDt.PowerCalc(i)
                        Next

                    ' Mode 4 runs two stages on the same PDt. Stage one is the ratio-scaled NBase
                    ' search of mode 2. Stage two is a per-group search like mode 3 that starts
                    ' from the NBase stage one left.
                    Case Is = 4
                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 1
                        Dim MultLoop As New MALoopParmsType
                        With MultLoop
                            .InitDefaults()
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                PDt.N = 0
                                For i = 1 To PDt.NumGroups
                                    PDt.Nc(i) = PDt.Nc(1)
                                    PDt.Ni(i) = MathHelper.AbsValue(PDt.NBase * PDt.ARatio(i))
                                    PDt.N += PDt.Ni(i)
                                Next
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, MultLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With
                        ' BaseN holds the NBase that stage one settled on.
                        Dim BaseN As Double = PDt.NBase

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        ' New loop records are created so that stage two does not inherit stage
                        ' one's bounds or iteration count.
                        Dim NtLoop(.NumGroups) As MALoopParmsType
                        For i = 1 To .NumGroups
                            NtLoop(i).InitDefaults()
                        Next
                        ReDim .PowerCalc(.NumGroups)
                        For i = 2 To .NumGroups
                            Do
                                ' Unlike mode 3, group 1 is rebuilt on every pass for every group.
                                ' Nc(1) is NBase * ARatio(1) with no absolute value, and N = Nc(1)
                                ' + the current trial size. For example, NBase 50, ARatio(1) 2 and
                                ' a trial of 30 give Nc(1) 100 and N 130.
                                PDt.Nc(1) = PDt.NBase * PDt.ARatio(1)
                                PDt.Ni(1) = PDt.Nc(1)
                                PDt.N = PDt.Nc(1)
                                AdvanceStep(NtLoop(i).iter, NtLoop(i).Lower, NtLoop(i).Upper, NtLoop(i).TrialNt)
                                ' Each group being searched shares group 1's Nc, and only its Ni
                                ' is varied.
                                PDt.Nc(i) = PDt.Nc(1)
                                PDt.Ni(i) = NtLoop(i).TrialNt
                                PDt.N += PDt.Ni(i)
                                ComputeSingleGroupPower(i, cntlProp, PDt)
                                NtLoop(i).MinPower = PDt.PowerCalc(i)
                                NtLoop(i).ParmDbl = NtLoop(i).TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop(i), searchValue, panel)
                            Loop Until NtLoop(i).Lower = NtLoop(i).Upper Or NtLoop(i).Finish
                        Next i
                        Dim TempPwr As Double = 1.0#
                        For i = 2 To .NumGroups
                            If PDt.PowerCalc(i) < TempPwr Then TempPwr = PDt.PowerCalc(i)
                        Next

                End Select

            End With
            ' In this label table entry 0 is blank and entries 1 to 11 are resource strings. The
            ' table is read as TempSetLab(CurSet + 1), so the set at index 5 takes entry 1. Labels
            ' exist for set indexes 5 through 15, and a set beyond 15 with groups would read past
            ' the last entry.
            Dim TempSetLab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), _
                StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), _
                StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), _
                StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), _
                StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), _
                StringTable.GetResourceString(276830)}
            Dim TempCnt As Integer = 0
            ' ReDim without Preserve clears P, Gcnt and SetLab on PDt, and the loop below rebuilds
            ' them from PSet and NGroups. Ni, Nc, ARatio and PowerCalc keep their search results,
            ' so after mode 0 every ARatio stays 1.
            ReDim PDt.P(PDt.NumGroups)
            ReDim PDt.Gcnt(PDt.NumGroups)
            ReDim PDt.SetLab(PDt.NumGroups)
            Dim CurSet As Integer = -1
            For i = 5 To PDt.MaxSets
                CurSet += 1
                If PDt.NGroups(i) > 1 Then PDt.MultipleTreatmentSets += 1
                ' A set with one group keeps its plain label. A set with several groups gets the
                ' group number appended, so two groups under label X become X1 and X2. Unlike the
                ' first pass, every group gets Gcnt here.
                For j = 1 To PDt.NGroups(i)
                    TempCnt += 1
                    PDt.P(TempCnt) = PDt.PSet(i)
                    PDt.SetLab(TempCnt) = TempSetLab(CurSet + 1)
                    If PDt.NGroups(i) > 1 Then
                        PDt.SetLab(TempCnt) += j.ToString
                    End If
                    PDt.Gcnt(TempCnt) = PDt.NGroups(i)
                Next
            Next

            ' detail now refers to a clone of the searched record. The enclosing With still
            ' targets the object detail held on entry, but nothing reads it after this line.
            detail = CType(PDt.Clone, MCcntlPropDetailType)
        End With
    End Sub
    ''' <summary>
    ''' Follows the same steps as SearchSampleSizeAlt: it flattens the sets into 1-based group
    ''' arrays on detail, searches a clone by Nsearch mode, relabels the clone, and assigns it back
    ''' to detail.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef searchValue As System.Double, ByRef cntlProp As MCcntlPropType, ByRef detail As MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        With detail
            ' Only sets 5 through MaxSets with a positive group count add to the total.
            .NumGroups = 0

            For i = 5 To .MaxSets
                If .NGroups(i) < 1 Then Continue For
                .NumGroups += .NGroups(i)
            Next
            Dim n As Integer = 0
            .P = New Double(.NumGroups) {}
            .ARatio = New Double(.NumGroups) {}
            .Gcnt = New Integer(.NumGroups) {}
            .SetLab = New String(.NumGroups) {}
            ' Numeric set labels start at 0 for set index 5. They are temporary and are
            ' overwritten by the resource labels after the search.
            Dim n1 As Integer = -1
            For i = 5 To .MaxSets
                n1 += 1
                If .NGroups(i) > 1 Then .MultipleTreatmentSets += 1
                For j = 1 To .NGroups(i)
                    n += 1
                    .P(n) = .PSet(i)
                    .ARatio(n) = .MultSet(i)
                    .SetLab(n) = n1.ToString
                    If j <> 1 Then Continue For
                    .Gcnt(n) = .NGroups(i)
                Next
            Next
            .Ni = New Double(.NumGroups) {}
            .Nc = New Double(.NumGroups) {}

            ' The clone keeps detail's arrays apart from the search until the assignment at the
            ' end of this routine.
            Dim PDt As MCcntlPropDetailType = CType(detail.Clone, MCcntlPropDetailType)
            With PDt
                Select Case PDt.Nsearch


                    Case Is = 0
                        FormLauncher.ClampSampleSize(searchValue)
                        For i = 1 To .NumGroups
                            .ARatio(i) = 1.0#
                        Next
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 0
                        Dim NtLoop As New MALoopParmsType
                        With NtLoop
                            .InitDefaults()
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With

                    Case Is = 1

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        Dim NcLoop As New MALoopParmsType
                        With NcLoop
                            .InitDefaults()
                            ' The shared size for groups 2 onward starts at 0. It is the value
                            ' AdvanceStep steps in this mode.
                            Dim TrialNt As Double = 0.0#
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, TrialNt)
                                For i = 1 To PDt.NumGroups
                                    If i = 1 Then
                                        PDt.Nc(1) = PDt.NBase
                                        PDt.Ni(1) = PDt.NBase
                                        PDt.N = PDt.NBase
                                    Else
                                        PDt.Nc(i) = PDt.NBase
                                        PDt.Ni(i) = TrialNt
                                        PDt.N += PDt.Ni(i)
                                    End If
                                Next i
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NcLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish

                        End With


                    Case Is = 2
                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 1
                        Dim MultLoop As New MALoopParmsType
                        With MultLoop
                            .InitDefaults()
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                ' N is cleared because every group's Ni is summed into it below.
                                PDt.N = 0
                                For i = 1 To PDt.NumGroups
                                    PDt.Nc(i) = PDt.Nc(1)
                                    ' The group's ratio scales NBase, and the absolute value keeps
                                    ' a negative ratio from producing a negative size.
                                    PDt.Ni(i) = MathHelper.AbsValue(PDt.NBase * PDt.ARatio(i))
                                    PDt.N += PDt.Ni(i)
                                Next
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, MultLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With


                    Case Is = 3

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        ' Each group from 2 upward searches with its own bounds. Index 0 is never
                        ' initialised.
                        Dim NtLoop(.NumGroups) As MALoopParmsType
                        For i = 1 To .NumGroups
                            NtLoop(i).InitDefaults()
                        Next
                        ReDim .PowerCalc(.NumGroups)
                        For i = 2 To .NumGroups
                            Do
                                ' Group 1 and the running N are set to NBase only while group 2 is
                                ' being searched.
                                If i = 2 Then
                                    PDt.Nc(1) = PDt.NBase
                                    PDt.Ni(1) = PDt.NBase
                                    PDt.N = PDt.NBase
                                End If
                                AdvanceStep(NtLoop(i).iter, NtLoop(i).Lower, NtLoop(i).Upper, NtLoop(i).TrialNt)
                                PDt.Nc(i) = PDt.NBase
                                PDt.Ni(i) = NtLoop(i).TrialNt
                                PDt.N += PDt.Ni(i)
                                ComputeSingleGroupPower(i, cntlProp, PDt)
                                NtLoop(i).MinPower = PDt.PowerCalc(i)
                                NtLoop(i).ParmDbl = NtLoop(i).TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop(i), searchValue, panel)
                            Loop Until NtLoop(i).Lower = NtLoop(i).Upper Or NtLoop(i).Finish
                        Next i
                        Dim TempPwr As Double = 1.0#
                        For i = 2 To .NumGroups
                            If PDt.PowerCalc(i) < TempPwr Then TempPwr = PDt.PowerCalc(i)
                        Next
                    Case Is = 4
                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = 1
                        Dim MultLoop As New MALoopParmsType
                        With MultLoop
                            .InitDefaults()
                            Do
                                AdvanceStep(.iter, .Lower, .Upper, PDt.NBase)
                                PDt.N = 0
                                For i = 1 To PDt.NumGroups
                                    PDt.Nc(i) = PDt.Nc(1)
                                    PDt.Ni(i) = MathHelper.AbsValue(PDt.NBase * PDt.ARatio(i))
                                    PDt.N += PDt.Ni(i)
                                Next
                                ComputeGroupPower(cntlProp, PDt)
                                FindMinimumPower(PDt.PowerCalc, PDt.NumGroups, .MinPower)
                                .ParmDbl = PDt.NBase
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, MultLoop, searchValue, panel)
                            Loop Until .Lower = .Upper Or .Finish
                        End With
                        ' Stage two starts from this NBase, which stage one left in PDt.
                        Dim BaseN As Double = PDt.NBase

                        FormLauncher.ClampSampleSize(searchValue)
                        ReDim .PowerCalc(.NumGroups)
                        .InputPower = -1
                        Dim NtLoop(.NumGroups) As MALoopParmsType
                        For i = 1 To .NumGroups
                            NtLoop(i).InitDefaults()
                        Next
                        ReDim .PowerCalc(.NumGroups)
                        For i = 2 To .NumGroups
                            Do
                                ' Group 1 is recomputed on every pass as NBase times its ratio,
                                ' and N restarts from it before the trial size is added.
                                PDt.Nc(1) = PDt.NBase * PDt.ARatio(1)
                                PDt.Ni(1) = PDt.Nc(1)
                                PDt.N = PDt.Nc(1)
                                AdvanceStep(NtLoop(i).iter, NtLoop(i).Lower, NtLoop(i).Upper, NtLoop(i).TrialNt)
                                PDt.Nc(i) = PDt.Nc(1)
                                PDt.Ni(i) = NtLoop(i).TrialNt
                                PDt.N += PDt.Ni(i)
                                ComputeSingleGroupPower(i, cntlProp, PDt)
                                NtLoop(i).MinPower = PDt.PowerCalc(i)
                                NtLoop(i).ParmDbl = NtLoop(i).TrialNt
                                PowerSearchStep.UpdateBoundsFromParms(PDt.Power, NtLoop(i), searchValue, panel)
                            Loop Until NtLoop(i).Lower = NtLoop(i).Upper Or NtLoop(i).Finish
                        Next i
                        Dim TempPwr As Double = 1.0#
                        For i = 2 To .NumGroups
                            If PDt.PowerCalc(i) < TempPwr Then TempPwr = PDt.PowerCalc(i)
                        Next

                End Select

            End With
            ' Entry 0 is blank, so set index 5 (CurSet 0) takes the first resource label.
            Dim TempSetLab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), _
                StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), _
                StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), _
                StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), _
                StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), _
                StringTable.GetResourceString(276830)}
            Dim TempCnt As Integer = 0
            ' These arrays are cleared and refilled so that every group, not only the first in its
            ' set, gets a group count.
            ReDim PDt.P(PDt.NumGroups)
            ReDim PDt.Gcnt(PDt.NumGroups)
            ReDim PDt.SetLab(PDt.NumGroups)
            Dim CurSet As Integer = -1
            For i = 5 To PDt.MaxSets
                CurSet += 1
                If PDt.NGroups(i) > 1 Then PDt.MultipleTreatmentSets += 1
                For j = 1 To PDt.NGroups(i)
                    TempCnt += 1
                    PDt.P(TempCnt) = PDt.PSet(i)
                    PDt.SetLab(TempCnt) = TempSetLab(CurSet + 1)
                    If PDt.NGroups(i) > 1 Then
                        PDt.SetLab(TempCnt) += j.ToString
                    End If
                    PDt.Gcnt(TempCnt) = PDt.NGroups(i)
                Next
            Next

            ' The caller's detail now holds the searched and relabelled clone.
            detail = CType(PDt.Clone, MCcntlPropDetailType)
        End With
    End Sub
    ''' <summary>
    ''' Returns through minPower the smallest of powers(2) to powers(numGroups), and the result is
    ''' never above 1.0. The starting value 1.0 is kept when all entries are higher or when
    ''' numGroups is below 2, and index 1 is never read. For example, powers 0.95, 0.82 and 0.88 for
    ''' groups 1 to 3 give 0.82.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers As System.Double(), ByRef numGroups As System.Int32, ByRef minPower As System.Double)
        minPower = 1.0#
        For i As Integer = 2 To numGroups
            If powers(i) < minPower Then minPower = powers(i)
        Next
    End Sub
End Module
