' Searches for per-group sample sizes in a multi-group design, judged by the power the groups
' reach. Set-level settings from set 5 onward are expanded into per-group arrays, and then the
' search mode chosen by Nsearch runs. Each search loop gets a trial size from NextTrialValue
' within Lower and Upper and computes powers with ComputeGroupPowers or ComputeGroupPowerAt.
' FindMinPower reduces those powers when every group is evaluated, and
' PowerSearchStep.UpdateBoundsFromParms then narrows the bounds or sets Finish. The search works
' on a clone, PPD, which gets text labels and per-group SD and then replaces the caller's PropPD.
Partial Module PowerFunctions

    ''' <summary>
    ''' PropP is only passed on to the power routines. MinN goes to ClampSampleSize and to every
    ''' bounds update. PanelFrm goes only to the bounds updates.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef MinN As Double, ByRef PropP As WinRatioTypes.MCcntlPropType,
                               ByRef PropPD As WinRatioTypes.MCcntlPropDetailType, ByRef PanelFrm As Pass2023.PanelFrm)

        Dim iter1 As WinRatioTypes.MALoopParmsType
        Dim iterN As WinRatioTypes.MALoopParmsType
        Dim iterNR As WinRatioTypes.MALoopParmsType
        Dim EqualRi As WinRatioTypes.MALoopParmsType
        ' VarRi and RatioRi hold one search state per group, indexed by group number, for the
        ' modes that size each treatment group in its own loop.
        Dim VarRi() As WinRatioTypes.MALoopParmsType
        Dim RatioRi() As WinRatioTypes.MALoopParmsType

        ' Receives the NBase left by the first stage of mode 4.
        Dim PowerRatioLimit As Double
        Dim PPD As WinRatioTypes.MCcntlPropDetailType

        '======================================================

        Dim SetStart As Integer
        Dim G As Integer
        Dim GroupCount As Integer

        '------------------------------------------------------

        PropPD.NumGroups = 0
        ' NumGroups is rebuilt from zero on each call, and sets with fewer than one group add
        ' nothing. Example: NGroups(5)=1, NGroups(6)=2 and NGroups(7)=0 give NumGroups=3.
        SetStart = 5

        For G = SetStart To PropPD.MaxSets
            If PropPD.NGroups(G) < 1 Then Continue For
            PropPD.NumGroups = PropPD.NumGroups + PropPD.NGroups(G)
        Next

        '       Create vectors of individual group variables
        '--------------------------------------------------------

        GroupCount = 0
        ' ReDim without Preserve drops earlier contents. Each array has NumGroups+1 elements
        ' because groups are numbered from 1 and element 0 is not filled.
        ReDim PropPD.P(PropPD.NumGroups)
        ReDim PropPD.ARatio(PropPD.NumGroups)
        ReDim PropPD.Gcnt(PropPD.NumGroups)
        ReDim PropPD.SetLab(PropPD.NumGroups)

        Dim J As Integer
        Dim SetNum As Integer

        ' SetNum counts sets from 0 at set 5, so the groups of set 5 are labelled "0" and those of
        ' set 6 "1".
        SetNum = -1
        For J = SetStart To PropPD.MaxSets
            SetNum = SetNum + 1
            ' The count of sets holding more than one group is added to the value already in
            ' PropPD; it is not reset first.
            If PropPD.NGroups(J) > 1 Then PropPD.MultipleTreatmentSets = PropPD.MultipleTreatmentSets + 1
            ' Every group inherits its set's proportion and multiplier. With the counts above and
            ' MultSet(6)=1.5, groups 2 and 3 both get ARatio 1.5.
            For G = 1 To PropPD.NGroups(J)
                GroupCount = GroupCount + 1
                PropPD.P(GroupCount) = PropPD.PSet(J)
                PropPD.ARatio(GroupCount) = PropPD.MultSet(J)
                PropPD.SetLab(GroupCount) = SetNum.ToString
                ' Gcnt is filled only on a set's first group. Later groups in the set keep 0 until
                ' the relabel pass below fills every entry.
                If G = 1 Then
                    PropPD.Gcnt(GroupCount) = PropPD.NGroups(J)
                End If
            Next
        Next

        ' Ni and Nc are sized only once NumGroups is known, and they start at zero when the clone
        ' is taken.
        ReDim PropPD.Ni(PropPD.NumGroups)
        ReDim PropPD.Nc(PropPD.NumGroups)

        '======================================================

        PPD = PropPD.Clone

        ' Trial values written by the loops go only to the clone PPD. An Nsearch outside 0 to 4
        ' matches no case and goes straight to relabelling.
        Select Case PPD.Nsearch

            Case 0                  ' Equal Ni
                '---------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                For G = 1 To PPD.NumGroups
                    ' The equal mode overrides MultSet with 1, so every group is judged at the
                    ' single trial NBase.
                    PPD.ARatio(G) = 1
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)
                ' InputPower is 0 here, -1 in the modes that vary a treatment size against a fixed
                ' NBase, and +1 in the ratio-scaled modes.
                PPD.InputPower = 0

                With EqualRi

                    .InitDefaults()

                    Do
                        ' NextTrialValue writes the trial straight into PPD.NBase, so the value
                        ' left there when the loop ends is the one kept.
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        ' This call either moves Lower or Upper toward the trial or sets Finish.
                        ' Either change ends the loop, because the exit test checks Lower = Upper
                        ' and Finish.
                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, EqualRi, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 1                  ' Varying Ni

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                With iter1

                    .InitDefaults()
                    ' TrialNt is the searched treatment size. NBase stays fixed in this mode and
                    ' sets group 1 and every Nc.
                    Dim TrialNt As Double = 0

                    Do
                        NextTrialValue(.iter, .Lower, .Upper, TrialNt)

                        For G = 1 To PPD.NumGroups

                            ' Example: with NBase 50, three groups and trial 40, Ni becomes 50,
                            ' 40, 40 and N becomes 130.
                            If G = 1 Then
                                PPD.Nc(1) = PPD.NBase
                                PPD.Ni(1) = PPD.NBase
                                PPD.N = PPD.NBase
                            Else
                                PPD.Nc(G) = PPD.NBase
                                PPD.Ni(G) = TrialNt
                                PPD.N = PPD.N + PPD.Ni(G)
                            End If
                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        ' ParmDbl holds the treatment trial rather than NBase, so the bounds close
                        ' in on the treatment size.
                        .ParmDbl = TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iter1, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 2                  ' FPN
                '--------------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = +1

                With iterN

                    .InitDefaults()

                    Do
                        ' NBase is the trial here, and each group is that trial scaled by its own
                        ' ratio.
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        ' N is rebuilt by summing, so it is reset on every pass.
                        PPD.N = 0

                        For G = 1 To PPD.NumGroups
                            PPD.Nc(G) = PPD.Nc(1)
                            ' Taking the absolute value keeps a size positive even for a negative
                            ' multiplier. Example: NBase 20 with ratios 1, 2 and 0.5 gives 20, 40
                            ' and 10, so N is 70.
                            PPD.Ni(G) = MathHelper.AbsValue(PPD.NBase * PPD.ARatio(G))

                            PPD.N = PPD.N + PPD.Ni(G)
                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iterN, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 3                  ' Fix N1
                '--------------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                ' Each treatment group from 2 on gets its own search state and bounds. Group 2's
                ' loop finishes before group 3's begins.
                ReDim VarRi(PPD.NumGroups)

                For G = 1 To PPD.NumGroups
                    VarRi(G).InitDefaults()
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)

                For G = 2 To PPD.NumGroups

                    Do
                        ' Group 1 and N are set only while group 2 is searched. Passes for later
                        ' groups add their trial to N as it stands.
                        If G = 2 Then
                            PPD.Nc(1) = PPD.NBase
                            PPD.Ni(1) = PPD.NBase
                            PPD.N = PPD.NBase
                        End If

                        NextTrialValue(VarRi(G).iter, VarRi(G).Lower, VarRi(G).Upper, VarRi(G).TrialNt)
                        PPD.Nc(G) = PPD.NBase
                        PPD.Ni(G) = VarRi(G).TrialNt
                        PPD.N = PPD.N + PPD.Ni(G)

                        ' ComputeGroupPowerAt fills only PowerCalc(G), so that group's power alone
                        ' is handed to the bounds update for group G.
                        ComputeGroupPowerAt(G, PropP, PPD)
                        VarRi(G).MinPower = PPD.PowerCalc(G)
                        VarRi(G).ParmDbl = VarRi(G).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, VarRi(G), MinN, PanelFrm)

                    Loop Until VarRi(G).Lower = VarRi(G).Upper Or VarRi(G).Finish

                Next

                ' After all loops, this local holds the lowest power among groups 2 and up,
                ' starting from 1.
                Dim MinPower As Double = 1

                For G = 2 To PPD.NumGroups
                    If PPD.PowerCalc(G) < MinPower Then MinPower = PPD.PowerCalc(G)
                Next
                '---------------------------------------------------------------

            Case 4                  ' Fix N1 and not VR

                '   Test Equal NR
                '-------------------------------------
                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = +1

                With iterNR

                    .InitDefaults()

                    Do
                        ' The first stage is the ratio-scaled NBase search of mode 2, with group
                        ' sizes |NBase × ARatio(G)|.
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        PPD.N = 0

                        For G = 1 To PPD.NumGroups

                            PPD.Nc(G) = PPD.Nc(1)

                            PPD.Ni(G) = MathHelper.AbsValue(PPD.NBase * PPD.ARatio(G))
                            PPD.N = PPD.N + PPD.Ni(G)

                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iterNR, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

                ' The second stage builds on the NBase this stage leaves, so the two stages must
                ' run in this order.
                PowerRatioLimit = PPD.NBase

                '       Now do Test of power ratio
                '-------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                ' New per-group states let the second stage start from default bounds and not from
                ' the first stage's.
                ReDim RatioRi(PPD.NumGroups)

                For G = 1 To PPD.NumGroups
                    RatioRi(G).InitDefaults()
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)

                For G = 2 To PPD.NumGroups

                    Do
                        ' Each pass resets group 1 to NBase times its own ratio and restarts N
                        ' from it. N then covers only group 1 and the group being searched.
                        ' Example: NBase 30, ARatio(1)=2 and trial 45 give Nc(1)=Ni(1)=60 and
                        ' N=105.
                        PPD.Nc(1) = PPD.NBase * PPD.ARatio(1)
                        PPD.Ni(1) = PPD.Nc(1)
                        PPD.N = PPD.Nc(1)

                        NextTrialValue(RatioRi(G).iter, RatioRi(G).Lower, RatioRi(G).Upper, RatioRi(G).TrialNt)
                        ' Here treatment groups share group 1's scaled control size; in mode 3
                        ' they take NBase.
                        PPD.Nc(G) = PPD.Nc(1)
                        PPD.Ni(G) = RatioRi(G).TrialNt
                        PPD.N = PPD.N + PPD.Ni(G)

                        ComputeGroupPowerAt(G, PropP, PPD)
                        RatioRi(G).MinPower = PPD.PowerCalc(G)
                        RatioRi(G).ParmDbl = RatioRi(G).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, RatioRi(G), MinN, PanelFrm)

                    Loop Until RatioRi(G).Lower = RatioRi(G).Upper Or RatioRi(G).Finish

                Next

                ' Lowest power among groups 2 and up after the second stage, starting from 1.
                Dim MinPower As Double = 1

                For G = 2 To PPD.NumGroups
                    If PPD.PowerCalc(G) < MinPower Then MinPower = PPD.PowerCalc(G)
                Next

        End Select


        '--------------------------------------

        Dim SetLabels(11) As String
        Dim LSet As Integer
        Dim GSet As Integer

        ' The lookup below adds 1 to SetNum, so entry 0 is never picked. Entries 1 to 11 come from
        ' the resource table.
        SetLabels(0) = ""
        SetLabels(1) = StringTable.GetResourceString(1453580)
        SetLabels(2) = StringTable.GetResourceString(3505)
        SetLabels(3) = StringTable.GetResourceString(3485)
        SetLabels(4) = StringTable.GetResourceString(3465)
        SetLabels(5) = StringTable.GetResourceString(3428)
        SetLabels(6) = StringTable.GetResourceString(264510)
        SetLabels(7) = StringTable.GetResourceString(124839)
        SetLabels(8) = StringTable.GetResourceString(124833)
        SetLabels(9) = StringTable.GetResourceString(276827)
        SetLabels(10) = StringTable.GetResourceString(271094)
        SetLabels(11) = StringTable.GetResourceString(276830)

        '--------------------------------------------------------

        G = 0
        ' This pass replaces the first pass's numeric set labels with text and sets Gcnt on every
        ' group, not just each set's first group.
        ReDim PPD.P(PPD.NumGroups)
        ReDim PPD.Gcnt(PPD.NumGroups)
        ReDim PPD.SetLab(PPD.NumGroups)
        SetNum = -1

        ' Set 5 uses SetLabels(1), so a MaxSets above 15 would index past entry 11.
        For LSet = 5 To PPD.MaxSets
            SetNum = SetNum + 1

            If PPD.NGroups(LSet) > 1 Then PPD.MultipleTreatmentSets = PPD.MultipleTreatmentSets + 1

            For GSet = 1 To PPD.NGroups(LSet)
                G = G + 1
                PPD.P(G) = PPD.PSet(LSet)
                ' SDi is not resized here, so it must already have room for index NumGroups.
                ' Example: SDset 1.2 and SD 10 give a group SD of 12.
                PPD.SDi(G) = PPD.SDset(LSet) * PPD.SD
                PPD.SetLab(G) = SetLabels(SetNum + 1)
                ' In a set with more than one group, each label gets the group's position
                ' appended, so label L becomes L1, L2 and so on. Single-group sets keep the plain
                ' label.
                If PPD.NGroups(LSet) > 1 Then PPD.SetLab(G) = PPD.SetLab(G) & GSet.ToString
                PPD.Gcnt(G) = PPD.NGroups(LSet)
            Next
        Next

        ' Copies the searched sizes, powers and new labels back to the caller. Before this, PropPD
        ' holds only the vectors expanded at the start.
        PropPD = PPD.Clone


    End Sub

    '==========================================================================================

    Private Sub RunPowerSearchCopy(ByRef MinN As Double, ByRef PropP As WinRatioTypes.MCcntlPropType,
                                   ByRef PropPD As WinRatioTypes.MCcntlPropDetailType, ByRef PanelFrm As Pass2023.PanelFrm)
        ' Each search mode uses its own local loop state, and InitDefaults resets it before that
        ' mode's loop starts.
        Dim iter1 As WinRatioTypes.MALoopParmsType
        Dim iterN As WinRatioTypes.MALoopParmsType
        Dim iterNR As WinRatioTypes.MALoopParmsType
        Dim EqualRi As WinRatioTypes.MALoopParmsType
        Dim VarRi() As WinRatioTypes.MALoopParmsType
        Dim RatioRi() As WinRatioTypes.MALoopParmsType

        Dim PowerRatioLimit As Double
        Dim PPD As WinRatioTypes.MCcntlPropDetailType

        '======================================================

        Dim SetStart As Integer
        Dim G As Integer
        Dim GroupCount As Integer

        '------------------------------------------------------

        PropPD.NumGroups = 0
        SetStart = 5

        For G = SetStart To PropPD.MaxSets
            If PropPD.NGroups(G) < 1 Then Continue For
            PropPD.NumGroups = PropPD.NumGroups + PropPD.NGroups(G)
        Next

        '       Create vectors of individual group variables
        '--------------------------------------------------------

        GroupCount = 0
        ' Groups are addressed from 1 to NumGroups, so each array is given one spare element at
        ' index 0.
        ReDim PropPD.P(PropPD.NumGroups)
        ReDim PropPD.ARatio(PropPD.NumGroups)
        ReDim PropPD.Gcnt(PropPD.NumGroups)
        ReDim PropPD.SetLab(PropPD.NumGroups)

        Dim J As Integer
        Dim SetNum As Integer

        SetNum = -1
        For J = SetStart To PropPD.MaxSets
            SetNum = SetNum + 1
            If PropPD.NGroups(J) > 1 Then PropPD.MultipleTreatmentSets = PropPD.MultipleTreatmentSets + 1
            For G = 1 To PropPD.NGroups(J)
                GroupCount = GroupCount + 1
                ' Example: PSet(5)=0.4 and NGroups(5)=2 give P(1)=P(2)=0.4, and both groups get
                ' SetLab "0".
                PropPD.P(GroupCount) = PropPD.PSet(J)
                PropPD.ARatio(GroupCount) = PropPD.MultSet(J)
                PropPD.SetLab(GroupCount) = SetNum.ToString
                If G = 1 Then
                    PropPD.Gcnt(GroupCount) = PropPD.NGroups(J)
                End If
            Next
        Next

        ' These are created empty here and are filled only by the search loops on the clone.
        ReDim PropPD.Ni(PropPD.NumGroups)
        ReDim PropPD.Nc(PropPD.NumGroups)

        '======================================================

        PPD = PropPD.Clone

        ' Nsearch chooses one of five search modes. Any other value leaves the sizes as they are
        ' and goes straight to relabelling.
        Select Case PPD.Nsearch

            Case 0                  ' Equal Ni
                '---------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ' All allocation ratios are set to 1, so the set multipliers play no part in the
                ' equal mode.
                For G = 1 To PPD.NumGroups
                    PPD.ARatio(G) = 1
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = 0

                With EqualRi

                    .InitDefaults()

                    Do
                        ' The trial NBase is written directly into the clone, and every group's
                        ' power is computed from it.
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, EqualRi, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 1                  ' Varying Ni

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                With iter1

                    .InitDefaults()
                    ' Only the treatment size is searched here. Group 1 and all control sizes stay
                    ' at NBase.
                    Dim TrialNt As Double = 0

                    Do
                        NextTrialValue(.iter, .Lower, .Upper, TrialNt)

                        ' Example: NBase 25, four groups and trial 30 give N = 25 + 3 × 30 = 115.
                        For G = 1 To PPD.NumGroups

                            If G = 1 Then
                                PPD.Nc(1) = PPD.NBase
                                PPD.Ni(1) = PPD.NBase
                                PPD.N = PPD.NBase
                            Else
                                PPD.Nc(G) = PPD.NBase
                                PPD.Ni(G) = TrialNt
                                PPD.N = PPD.N + PPD.Ni(G)
                            End If
                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iter1, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 2                  ' FPN
                '--------------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = +1

                With iterN

                    .InitDefaults()

                    Do
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        PPD.N = 0

                        For G = 1 To PPD.NumGroups
                            PPD.Nc(G) = PPD.Nc(1)
                            ' Example: NBase 12 with ratios 1 and 3 gives 12 and 36, so N is 48. A
                            ' ratio of -2 still yields 24.
                            PPD.Ni(G) = MathHelper.AbsValue(PPD.NBase * PPD.ARatio(G))

                            PPD.N = PPD.N + PPD.Ni(G)
                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iterN, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

            Case 3                  ' Fix N1
                '--------------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                ReDim VarRi(PPD.NumGroups)

                For G = 1 To PPD.NumGroups
                    VarRi(G).InitDefaults()
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)

                ' Group 2's bounds must meet or Finish must be set before group 3 is tried. Each
                ' group's final trial stays in its own Ni entry.
                For G = 2 To PPD.NumGroups

                    Do
                        If G = 2 Then
                            PPD.Nc(1) = PPD.NBase
                            PPD.Ni(1) = PPD.NBase
                            PPD.N = PPD.NBase
                        End If

                        NextTrialValue(VarRi(G).iter, VarRi(G).Lower, VarRi(G).Upper, VarRi(G).TrialNt)
                        PPD.Nc(G) = PPD.NBase
                        PPD.Ni(G) = VarRi(G).TrialNt
                        PPD.N = PPD.N + PPD.Ni(G)

                        ' Only group G's power is recomputed, and that single value guides its
                        ' bounds.
                        ComputeGroupPowerAt(G, PropP, PPD)
                        VarRi(G).MinPower = PPD.PowerCalc(G)
                        VarRi(G).ParmDbl = VarRi(G).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, VarRi(G), MinN, PanelFrm)

                    Loop Until VarRi(G).Lower = VarRi(G).Upper Or VarRi(G).Finish

                Next

                ' Collects the weakest power among the treatment groups. A value above 1 is never
                ' chosen because the start is 1.
                Dim MinPower As Double = 1

                For G = 2 To PPD.NumGroups
                    If PPD.PowerCalc(G) < MinPower Then MinPower = PPD.PowerCalc(G)
                Next
                '---------------------------------------------------------------

            Case 4                  ' Fix N1 and not VR

                '   Test Equal NR
                '-------------------------------------
                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = +1

                With iterNR

                    .InitDefaults()

                    Do
                        ' Stage one searches a common NBase with ratio-scaled groups and records
                        ' the result in PowerRatioLimit.
                        NextTrialValue(.iter, .Lower, .Upper, PPD.NBase)

                        PPD.N = 0

                        For G = 1 To PPD.NumGroups

                            PPD.Nc(G) = PPD.Nc(1)

                            PPD.Ni(G) = MathHelper.AbsValue(PPD.NBase * PPD.ARatio(G))
                            PPD.N = PPD.N + PPD.Ni(G)

                        Next

                        ComputeGroupPowers(PropP, PPD)

                        FindMinPower(PPD.PowerCalc, PPD.NumGroups, .MinPower)

                        .ParmDbl = PPD.NBase

                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, iterNR, MinN, PanelFrm)

                    Loop Until .Lower = .Upper Or .Finish

                End With

                ' The second stage reads PPD.NBase as it stands after this stage's last trial.
                PowerRatioLimit = PPD.NBase

                '       Now do Test of power ratio
                '-------------------------------------------

                FormLauncher.ClampSampleSize(MinN)

                ReDim PPD.PowerCalc(PPD.NumGroups)
                PPD.InputPower = -1

                ReDim RatioRi(PPD.NumGroups)

                For G = 1 To PPD.NumGroups
                    RatioRi(G).InitDefaults()
                Next

                ReDim PPD.PowerCalc(PPD.NumGroups)

                For G = 2 To PPD.NumGroups

                    Do
                        ' Example: NBase 40 and ARatio(1)=0.5 give group 1 a size of 20 on every
                        ' pass, with N restarting at 20.
                        PPD.Nc(1) = PPD.NBase * PPD.ARatio(1)
                        PPD.Ni(1) = PPD.Nc(1)
                        PPD.N = PPD.Nc(1)

                        NextTrialValue(RatioRi(G).iter, RatioRi(G).Lower, RatioRi(G).Upper, RatioRi(G).TrialNt)
                        PPD.Nc(G) = PPD.Nc(1)
                        PPD.Ni(G) = RatioRi(G).TrialNt
                        PPD.N = PPD.N + PPD.Ni(G)

                        ComputeGroupPowerAt(G, PropP, PPD)
                        RatioRi(G).MinPower = PPD.PowerCalc(G)
                        RatioRi(G).ParmDbl = RatioRi(G).TrialNt

                        ' Each treatment group's bounds move on its own power alone, through its
                        ' entry in RatioRi.
                        PowerSearchStep.UpdateBoundsFromParms(PPD.Power, RatioRi(G), MinN, PanelFrm)

                    Loop Until RatioRi(G).Lower = RatioRi(G).Upper Or RatioRi(G).Finish

                Next

                ' The weakest power among groups 2 and up once the ratio stage ends.
                Dim MinPower As Double = 1

                For G = 2 To PPD.NumGroups
                    If PPD.PowerCalc(G) < MinPower Then MinPower = PPD.PowerCalc(G)
                Next

        End Select


        '--------------------------------------

        Dim SetLabels(11) As String
        Dim LSet As Integer
        Dim GSet As Integer

        ' SetNum+1 selects entries 1 to 11 for sets 5 to 15 in order.
        SetLabels(0) = ""
        SetLabels(1) = StringTable.GetResourceString(1453580)
        SetLabels(2) = StringTable.GetResourceString(3505)
        SetLabels(3) = StringTable.GetResourceString(3485)
        SetLabels(4) = StringTable.GetResourceString(3465)
        SetLabels(5) = StringTable.GetResourceString(3428)
        SetLabels(6) = StringTable.GetResourceString(264510)
        SetLabels(7) = StringTable.GetResourceString(124839)
        SetLabels(8) = StringTable.GetResourceString(124833)
        SetLabels(9) = StringTable.GetResourceString(276827)
        SetLabels(10) = StringTable.GetResourceString(271094)
        SetLabels(11) = StringTable.GetResourceString(276830)

        '--------------------------------------------------------

        G = 0
        ' Per-group arrays are sized again before the relabel, using the NumGroups from the start
        ' of this routine.
        ReDim PPD.P(PPD.NumGroups)
        ReDim PPD.Gcnt(PPD.NumGroups)
        ReDim PPD.SetLab(PPD.NumGroups)
        SetNum = -1

        ' The loop walks the same sets in the same order as the expansion, so group numbers line
        ' up with the ones searched.
        For LSet = 5 To PPD.MaxSets
            SetNum = SetNum + 1

            If PPD.NGroups(LSet) > 1 Then PPD.MultipleTreatmentSets = PPD.MultipleTreatmentSets + 1

            For GSet = 1 To PPD.NGroups(LSet)
                G = G + 1
                PPD.P(G) = PPD.PSet(LSet)
                ' Each group's SD is its set multiplier times the shared SD. Example: SDset 0.8
                ' and SD 5 give 4.
                PPD.SDi(G) = PPD.SDset(LSet) * PPD.SD
                PPD.SetLab(G) = SetLabels(SetNum + 1)
                ' Groups in a multi-group set get their position in the set appended to the label,
                ' starting at 1.
                If PPD.NGroups(LSet) > 1 Then PPD.SetLab(G) = PPD.SetLab(G) & GSet.ToString
                PPD.Gcnt(G) = PPD.NGroups(LSet)
            Next
        Next

        ' The searched clone replaces the caller's record, so sizes, powers and labels all reach
        ' the caller at once.
        PropPD = PPD.Clone


    End Sub

    ''' <summary>
    ''' The minimum starts at 1 and scans only groups 2 to NumGroups, so group 1's power is never
    ''' included. With NumGroups below 2 the result stays 1. Example: PowerCalc 0.5, 0.82, 0.88 for
    ''' groups 1 to 3 gives 0.82.
    ''' </summary>
    Private Sub FindMinPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        MinPower = 1
        For I As Integer = 2 To NumGroups
            If PowerCalc(I) < MinPower Then MinPower = PowerCalc(I)
        Next

    End Sub
End Module
