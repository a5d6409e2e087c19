' Searches for per-group sample sizes that reach a target power, working on a cloned copy of the
' detail record and copying it back to details at the end. Both routines first flatten the
' treatment sets at indices 5 to MaxSets into numbered group columns 1 to NumGroups. They then
' pick a search scheme by Nsearch. Each scheme repeats NextTrialValue, a power computation, a
' minimum-power step and PowerSearchStep.UpdateBoundsFromParms until Lower equals Upper or Finish
' is set. Afterwards the group columns are rebuilt with display labels from the string table, and
' FindMinPower looks only at groups 2 onward, so group 1's power never steers a search.
Imports GroupSequential.WinRatioTypes
Imports Pass2023

Partial Module PowerSearchModule

    ''' <summary>
    ''' Runs the whole search for one detail record; sampleLimit, mcProps and panel are only passed
    ''' on to the helpers, and the result reaches the caller through the ByRef details.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef sampleLimit As Double, ByRef mcProps As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)
        Dim workDetail As MCcntlPropDetailType
        Dim setIdx As Integer
        Dim grpIdx As Integer
        Dim ratioIdx As Integer
        Dim grp1 As Integer
        Dim grp2 As Integer
        Dim grpParms3() As MALoopParmsType
        Dim initIdx3 As Integer
        Dim grp3 As Integer
        Dim grpParms4() As MALoopParmsType
        Dim minPower As Double
        Dim powIdx As Integer
        Dim grp4 As Integer
        Dim initIdx4 As Integer
        Dim grp4Search As Integer
        Dim savedNBase As Double
        Dim cArray() As System.String
        Dim N2 As Integer
        Dim NumStored As Integer
        Dim NPat As Integer
        Dim iCols As Integer
        Dim iRows As Integer

        'Perform any initial calculations (e.g. basic MC calculations)
        details.NumGroups = 0
        ' Sets start at index 5, and a set with zero or negative NGroups adds nothing, so
        ' NumGroups is the total group count; e.g. NGroups(5)=1 and NGroups(6)=3 give NumGroups=4.
        For iRows = 5 To details.MaxSets
            If details.NGroups(iRows) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(iRows)
            End If
        Next iRows
        iCols = 0
        ' Arrays get upper bound NumGroups so indices 1 to NumGroups are usable; slot 0 is never
        ' written by this code.
        details.P = New System.Double(details.NumGroups) {}
        details.ARatio = New System.Double(details.NumGroups) {}
        details.Gcnt = New Integer(details.NumGroups) {}
        details.SetLab = New System.String(details.NumGroups) {}
        NPat = -1
        ' Flattens sets into columns: in the example, column 1 takes set 5's PSet and MultSet with
        ' label "0", and columns 2 to 4 take set 6's values with label "1".
        For setIdx = 5 To details.MaxSets
            NPat = NPat + 1
            If details.NGroups(setIdx) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For grpIdx = 1 To details.NGroups(setIdx)
                iCols = iCols + 1
                details.P(iCols) = details.PSet(setIdx)
                details.ARatio(iCols) = details.MultSet(setIdx)
                details.SetLab(iCols) = NPat.ToString
                ' Only the first column of a set records the set's group count, so in the example
                ' Gcnt(2)=3 while Gcnt(3) and Gcnt(4) stay 0.
                If grpIdx = 1 Then details.Gcnt(iCols) = details.NGroups(setIdx)
            Next grpIdx
        Next setIdx

        'Redimension arrays
        details.Ni = New System.Double(details.NumGroups) {}
        ' Ni and Nc are created new, so every per-group size starts at zero before the search
        ' fills it.
        details.Nc = New System.Double(details.NumGroups) {}

        'Init Sample Sizes
        workDetail = details.Clone

        ' The search works on workDetail, a clone, so details keeps only the flattened setup until
        ' the final copy-back.
        Select Case workDetail.Nsearch
            Case 0
                ' Every scheme hands sampleLimit to ClampSampleSize before the loop passes it to
                ' UpdateBoundsFromParms.
                FormLauncher.ClampSampleSize(sampleLimit)
                ' Scheme 0 forces every allocation ratio to 1; these values reach the returned
                ' record because the labelling pass does not touch ARatio.
                For ratioIdx = 1 To workDetail.NumGroups
                    workDetail.ARatio(ratioIdx) = 1
                Next ratioIdx

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 0

                Dim parms0 As New MALoopParmsType
                parms0.InitDefaults()
                ' NextTrialValue writes the next NBase from iter and the bounds, power is
                ' recomputed, and the lowest power of groups 2 onward goes to
                ' UpdateBoundsFromParms with the trial; Ni and Nc are not assigned in this scheme.
                Do
                    NextTrialValue(parms0.iter, parms0.Lower, parms0.Upper, workDetail.NBase)
                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms0.MinPower)
                    parms0.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms0, sampleLimit, panel)

                Loop Until (parms0.Lower = parms0.Upper) Or parms0.Finish
            ' Scheme 1 holds group 1 at NBase and searches one shared size, trialN, for every
            ' other group.
            Case 1
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1

                Dim parms1 As New MALoopParmsType
                parms1.InitDefaults()
                Dim trialN As Double = 0
                Do
                    NextTrialValue(parms1.iter, parms1.Lower, parms1.Upper, trialN)

                    ' Example: NumGroups=3, NBase=100, trialN=40 gives Nc 100, 100, 100, Ni 100,
                    ' 40, 40 and N=180; N restarts at NBase on each trial because group 1 is
                    ' handled first.
                    For grp1 = 1 To workDetail.NumGroups
                        If grp1 = 1 Then
                            workDetail.Nc(1) = workDetail.NBase
                            workDetail.Ni(1) = workDetail.NBase
                            workDetail.N = workDetail.NBase
                        Else
                            workDetail.Nc(grp1) = workDetail.NBase
                            workDetail.Ni(grp1) = trialN
                            workDetail.N = workDetail.N + workDetail.Ni(grp1)
                        End If
                    Next grp1
                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms1.MinPower)

                    ' ParmDbl carries trialN rather than NBase, since trialN is the quantity being
                    ' searched here.
                    parms1.ParmDbl = trialN
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms1, sampleLimit, panel)

                Loop Until (parms1.Lower = parms1.Upper) Or parms1.Finish
            ' Scheme 2 searches NBase and sizes each group as NBase times its ratio.
            Case 2
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 1
                Dim parms2 As New MALoopParmsType
                parms2.InitDefaults()
                Do
                    NextTrialValue(parms2.iter, parms2.Lower, parms2.Upper, workDetail.NBase)
                    workDetail.N = 0
                    For grp2 = 1 To workDetail.NumGroups
                        ' Nc(1) is copied to every group and is not changed in this loop, so all
                        ' controls keep whatever Nc(1) held on entry.
                        workDetail.Nc(grp2) = workDetail.Nc(1)
                        ' Example: NBase=50 with ratios 1 and 0.5 gives Ni 50 and 25 and N=75; N
                        ' is reset to 0 before the sum on every trial.
                        workDetail.Ni(grp2) = MathHelper.AbsValue(workDetail.NBase * workDetail.ARatio(grp2))
                        workDetail.N = workDetail.N + workDetail.Ni(grp2)
                    Next grp2

                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms2.MinPower)
                    parms2.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms2, sampleLimit, panel)

                Loop Until (parms2.Lower = parms2.Upper) Or parms2.Finish
            ' Scheme 3 runs a separate search for each group from 2 to NumGroups, each with its
            ' own slot in grpParms3, so each group has its own bounds and iteration count.
            Case 3
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1
                ReDim grpParms3(workDetail.NumGroups)
                For initIdx3 = 1 To workDetail.NumGroups
                    grpParms3(initIdx3).InitDefaults()
                Next initIdx3

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                For grp3 = 2 To workDetail.NumGroups
                    Do
                        ' Group 1 is set, and N restarted from NBase, only while group 2 is being
                        ' searched; later groups find group 1 already in place.
                        If grp3 = 2 Then
                            workDetail.Nc(1) = workDetail.NBase
                            workDetail.Ni(1) = workDetail.NBase
                            workDetail.N = workDetail.NBase
                        End If
                        NextTrialValue(grpParms3(grp3).iter, grpParms3(grp3).Lower, grpParms3(grp3).Upper, grpParms3(grp3).TrialNt)

                        workDetail.Nc(grp3) = workDetail.NBase
                        workDetail.Ni(grp3) = grpParms3(grp3).TrialNt
                        workDetail.N = workDetail.N + workDetail.Ni(grp3)
                        ' Only this group's power is computed, and its own PowerCalc entry is what
                        ' drives its bounds, not a minimum across groups.
                        ComputePowerForGroupIndex(grp3, mcProps, workDetail)

                        grpParms3(grp3).MinPower = workDetail.PowerCalc(grp3)
                        grpParms3(grp3).ParmDbl = grpParms3(grp3).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, grpParms3(grp3), sampleLimit, panel)

                    Loop Until (grpParms3(grp3).Lower = grpParms3(grp3).Upper) Or grpParms3(grp3).Finish
                Next grp3

                ' After all per-group searches, minPower is the lowest of PowerCalc(2) onward,
                ' starting from 1, the same rule FindMinPower applies.
                minPower = 1
                For powIdx = 2 To workDetail.NumGroups
                    If workDetail.PowerCalc(powIdx) < minPower Then minPower = workDetail.PowerCalc(powIdx)
                Next powIdx

            ' Scheme 4 has two phases: first the scheme 2 ratio search for NBase, then a per-group
            ' search like scheme 3 with group 1 fixed at that NBase times ARatio(1).
            Case 4

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 1

                Dim parms4 As New MALoopParmsType
                parms4.InitDefaults()
                Do
                    NextTrialValue(parms4.iter, parms4.Lower, parms4.Upper, workDetail.NBase)
                    workDetail.N = 0
                    For grp4 = 1 To workDetail.NumGroups
                        workDetail.Nc(grp4) = workDetail.Nc(1)
                        workDetail.Ni(grp4) = MathHelper.AbsValue(workDetail.NBase * workDetail.ARatio(grp4))
                        workDetail.N = workDetail.N + workDetail.Ni(grp4)
                    Next grp4

                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms4.MinPower)
                    parms4.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms4, sampleLimit, panel)
                Loop Until (parms4.Lower = parms4.Upper) Or parms4.Finish

                ' Phase one's NBase is kept in savedNBase; phase two reads workDetail.NBase, which
                ' nothing in phase two changes.
                savedNBase = workDetail.NBase

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1
                ' Each group gets freshly initialised bounds, so phase two starts with no
                ' iteration state from phase one.
                ReDim grpParms4(workDetail.NumGroups)
                For initIdx4 = 1 To workDetail.NumGroups
                    grpParms4(initIdx4).InitDefaults()
                Next initIdx4

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                For grp4Search = 2 To workDetail.NumGroups
                    Do
                        ' Group 1 and N are reset on every trial, so N is always Nc(1) plus the
                        ' current group's trial; e.g. NBase=60, ARatio(1)=1 and trial 45 give
                        ' N=105.
                        workDetail.Nc(1) = workDetail.NBase * workDetail.ARatio(1)
                        workDetail.Ni(1) = workDetail.Nc(1)
                        workDetail.N = workDetail.Nc(1)

                        NextTrialValue(grpParms4(grp4Search).iter, grpParms4(grp4Search).Lower, grpParms4(grp4Search).Upper, grpParms4(grp4Search).TrialNt)

                        ' Each searched group shares group 1's control size; only its own Ni
                        ' varies.
                        workDetail.Nc(grp4Search) = workDetail.Nc(1)
                        workDetail.Ni(grp4Search) = grpParms4(grp4Search).TrialNt
                        workDetail.N = workDetail.N + workDetail.Ni(grp4Search)
                        ComputePowerForGroupIndex(grp4Search, mcProps, workDetail)

                        grpParms4(grp4Search).MinPower = workDetail.PowerCalc(grp4Search)
                        grpParms4(grp4Search).ParmDbl = grpParms4(grp4Search).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, grpParms4(grp4Search), sampleLimit, panel)

                    Loop Until (grpParms4(grp4Search).Lower = grpParms4(grp4Search).Upper) Or grpParms4(grp4Search).Finish
                Next grp4Search


                minPower = 1
                For powIdx = 2 To workDetail.NumGroups
                    If workDetail.PowerCalc(powIdx) < minPower Then minPower = workDetail.PowerCalc(powIdx)
                Next powIdx

        End Select


        ''End of Determine Sample Sizes

        ReDim cArray(11)
        ' Label table: slot 0 is blank and slots 1 to 11 come from the string table, one per set
        ' position.
        cArray(0) = ""
        cArray(1) = StringTable.GetResourceString(1453580)
        cArray(2) = StringTable.GetResourceString(3505)
        cArray(3) = StringTable.GetResourceString(3485)
        cArray(4) = StringTable.GetResourceString(3465)
        cArray(5) = StringTable.GetResourceString(3428)
        cArray(6) = StringTable.GetResourceString(264510)
        cArray(7) = StringTable.GetResourceString(124839)
        cArray(8) = StringTable.GetResourceString(124833)
        cArray(9) = StringTable.GetResourceString(276827)
        cArray(10) = StringTable.GetResourceString(271094)
        cArray(11) = StringTable.GetResourceString(276830)
        'Initialize SET and Code
        iCols = 0
        ReDim workDetail.P(workDetail.NumGroups)
        ReDim workDetail.Gcnt(workDetail.NumGroups)
        ReDim workDetail.SetLab(workDetail.NumGroups)
        NumStored = -1
        ' NumStored counts set positions from 0, so set 5 uses cArray(1); a set at index 16 or
        ' beyond that has groups would index past cArray's last slot.
        For NPat = 5 To workDetail.MaxSets
            NumStored = NumStored + 1
            If workDetail.NGroups(NPat) > 1 Then workDetail.MultipleTreatmentSets = workDetail.MultipleTreatmentSets + 1
            For N2 = 1 To workDetail.NGroups(NPat)
                iCols = iCols + 1
                workDetail.P(iCols) = workDetail.PSet(NPat)
                workDetail.SetLab(iCols) = cArray(NumStored + 1)
                ' In a set with more than one group the group number is appended, e.g. label L in
                ' a three-group set becomes L1, L2, L3; single-group sets keep the bare label.
                If workDetail.NGroups(NPat) > 1 Then workDetail.SetLab(iCols) = workDetail.SetLab(iCols) + N2.ToString
                ' Unlike the first pass, every column of a set now records the set's group count.
                workDetail.Gcnt(iCols) = workDetail.NGroups(NPat)
            Next N2
        Next NPat

        ' Copies the working record back into the caller's details; until this line details holds
        ' only the flattened setup.
        details = workDetail.Clone()
    End Sub
    ''' <summary>
    ''' Performs the same sequence as RunPowerSearch: flatten sets, search by Nsearch on a clone,
    ''' relabel, copy back; in scheme 4 the phase-one NBase is held in cPowerBase.
    ''' </summary>
    Private Sub RunPowerSearchAlt(ByRef sampleLimit As Double, ByRef mcProps As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)
        Dim workDetail As MCcntlPropDetailType
        Dim setIdx As Integer
        Dim grpIdx As Integer
        Dim ratioIdx As Integer
        Dim grp1 As Integer
        Dim grp2 As Integer
        Dim grpParms3() As MALoopParmsType
        Dim initIdx3 As Integer
        Dim grp3 As Integer
        Dim grpParms4() As MALoopParmsType
        Dim minPower As Double
        Dim powIdx As Integer
        Dim grp4 As Integer
        Dim initIdx4 As Integer
        Dim grp4Search As Integer
        Dim cPowerBase As Double
        Dim cArray() As System.String
        Dim N2 As Integer
        Dim NumStored As Integer
        Dim NPat As Integer
        Dim iCols As Integer
        Dim iRows As Integer

        'Perform any initial calculations (e.g. basic MC calculations)
        details.NumGroups = 0
        ' The same counting rule applies: three sets with 2, 0 and 1 groups give NumGroups=3.
        For iRows = 5 To details.MaxSets
            If details.NGroups(iRows) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(iRows)
            End If
        Next iRows
        iCols = 0
        details.P = New System.Double(details.NumGroups) {}
        details.ARatio = New System.Double(details.NumGroups) {}
        details.Gcnt = New Integer(details.NumGroups) {}
        details.SetLab = New System.String(details.NumGroups) {}
        NPat = -1
        ' With those sets, columns 1 and 2 get label "0" and column 3 gets label "2", because NPat
        ' advances even for the empty set.
        For setIdx = 5 To details.MaxSets
            NPat = NPat + 1
            If details.NGroups(setIdx) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For grpIdx = 1 To details.NGroups(setIdx)
                iCols = iCols + 1
                details.P(iCols) = details.PSet(setIdx)
                details.ARatio(iCols) = details.MultSet(setIdx)
                details.SetLab(iCols) = NPat.ToString
                If grpIdx = 1 Then details.Gcnt(iCols) = details.NGroups(setIdx)
            Next grpIdx
        Next setIdx

        'Redimension arrays
        details.Ni = New System.Double(details.NumGroups) {}
        details.Nc = New System.Double(details.NumGroups) {}

        'Init Sample Sizes
        workDetail = details.Clone

        Select Case workDetail.Nsearch
            ' Here too, scheme 0 sets every ratio to 1 and searches only NBase.
            Case 0
                FormLauncher.ClampSampleSize(sampleLimit)
                For ratioIdx = 1 To workDetail.NumGroups
                    workDetail.ARatio(ratioIdx) = 1
                Next ratioIdx

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 0

                Dim parms0 As New MALoopParmsType
                parms0.InitDefaults()
                Do
                    NextTrialValue(parms0.iter, parms0.Lower, parms0.Upper, workDetail.NBase)
                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms0.MinPower)
                    parms0.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms0, sampleLimit, panel)

                Loop Until (parms0.Lower = parms0.Upper) Or parms0.Finish
            Case 1

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1

                Dim parms1 As New MALoopParmsType
                parms1.InitDefaults()
                Dim trialN As Double = 0
                ' Example: NBase=80, four groups and a trial of trialN=25 give N = 80 + 3 * 25 =
                ' 155.
                Do
                    NextTrialValue(parms1.iter, parms1.Lower, parms1.Upper, trialN)

                    For grp1 = 1 To workDetail.NumGroups
                        If grp1 = 1 Then
                            workDetail.Nc(1) = workDetail.NBase
                            workDetail.Ni(1) = workDetail.NBase
                            workDetail.N = workDetail.NBase
                        Else
                            workDetail.Nc(grp1) = workDetail.NBase
                            workDetail.Ni(grp1) = trialN
                            workDetail.N = workDetail.N + workDetail.Ni(grp1)
                        End If
                    Next grp1
                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms1.MinPower)

                    parms1.ParmDbl = trialN
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms1, sampleLimit, panel)

                Loop Until (parms1.Lower = parms1.Upper) Or parms1.Finish
            Case 2

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 1
                Dim parms2 As New MALoopParmsType
                parms2.InitDefaults()
                Do
                    NextTrialValue(parms2.iter, parms2.Lower, parms2.Upper, workDetail.NBase)
                    workDetail.N = 0
                    For grp2 = 1 To workDetail.NumGroups
                        workDetail.Nc(grp2) = workDetail.Nc(1)
                        ' Example: NBase=40 with ratios 1, 2 and 0.5 gives Ni 40, 80 and 20 and
                        ' N=140.
                        workDetail.Ni(grp2) = MathHelper.AbsValue(workDetail.NBase * workDetail.ARatio(grp2))
                        workDetail.N = workDetail.N + workDetail.Ni(grp2)
                    Next grp2

                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms2.MinPower)
                    parms2.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms2, sampleLimit, panel)

                Loop Until (parms2.Lower = parms2.Upper) Or parms2.Finish
            Case 3
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1
                ReDim grpParms3(workDetail.NumGroups)
                For initIdx3 = 1 To workDetail.NumGroups
                    grpParms3(initIdx3).InitDefaults()
                Next initIdx3

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                ' Group k's loop runs to completion before group k+1 begins, so earlier groups' Ni
                ' are settled when later groups are tried.
                For grp3 = 2 To workDetail.NumGroups
                    Do
                        If grp3 = 2 Then
                            workDetail.Nc(1) = workDetail.NBase
                            workDetail.Ni(1) = workDetail.NBase
                            workDetail.N = workDetail.NBase
                        End If
                        NextTrialValue(grpParms3(grp3).iter, grpParms3(grp3).Lower, grpParms3(grp3).Upper, grpParms3(grp3).TrialNt)

                        workDetail.Nc(grp3) = workDetail.NBase
                        workDetail.Ni(grp3) = grpParms3(grp3).TrialNt
                        workDetail.N = workDetail.N + workDetail.Ni(grp3)
                        ComputePowerForGroupIndex(grp3, mcProps, workDetail)

                        grpParms3(grp3).MinPower = workDetail.PowerCalc(grp3)
                        grpParms3(grp3).ParmDbl = grpParms3(grp3).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, grpParms3(grp3), sampleLimit, panel)

                    Loop Until (grpParms3(grp3).Lower = grpParms3(grp3).Upper) Or grpParms3(grp3).Finish
                Next grp3

                ' minPower starts at 1 and takes any lower PowerCalc from group 2 upward; group
                ' 1's power is never considered.
                minPower = 1
                For powIdx = 2 To workDetail.NumGroups
                    If workDetail.PowerCalc(powIdx) < minPower Then minPower = workDetail.PowerCalc(powIdx)
                Next powIdx

            Case 4

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = 1

                Dim parms4 As New MALoopParmsType
                parms4.InitDefaults()
                Do
                    NextTrialValue(parms4.iter, parms4.Lower, parms4.Upper, workDetail.NBase)
                    workDetail.N = 0
                    For grp4 = 1 To workDetail.NumGroups
                        workDetail.Nc(grp4) = workDetail.Nc(1)
                        workDetail.Ni(grp4) = MathHelper.AbsValue(workDetail.NBase * workDetail.ARatio(grp4))
                        workDetail.N = workDetail.N + workDetail.Ni(grp4)
                    Next grp4

                    ComputeGroupPower(mcProps, workDetail)

                    FindMinPower(workDetail.PowerCalc, workDetail.NumGroups, parms4.MinPower)
                    parms4.ParmDbl = workDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, parms4, sampleLimit, panel)
                Loop Until (parms4.Lower = parms4.Upper) Or parms4.Finish

                ' cPowerBase keeps phase one's NBase; phase two keeps reading workDetail.NBase
                ' directly.
                cPowerBase = workDetail.NBase

                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                workDetail.InputPower = -1
                ReDim grpParms4(workDetail.NumGroups)
                For initIdx4 = 1 To workDetail.NumGroups
                    grpParms4(initIdx4).InitDefaults()
                Next initIdx4

                ReDim workDetail.PowerCalc(workDetail.NumGroups)
                For grp4Search = 2 To workDetail.NumGroups
                    Do
                        ' Group 1 is ratio-scaled, e.g. NBase=30 and ARatio(1)=2 give
                        ' Nc(1)=Ni(1)=60 for every searched group's trials.
                        workDetail.Nc(1) = workDetail.NBase * workDetail.ARatio(1)
                        workDetail.Ni(1) = workDetail.Nc(1)
                        workDetail.N = workDetail.Nc(1)

                        NextTrialValue(grpParms4(grp4Search).iter, grpParms4(grp4Search).Lower, grpParms4(grp4Search).Upper, grpParms4(grp4Search).TrialNt)

                        workDetail.Nc(grp4Search) = workDetail.Nc(1)
                        workDetail.Ni(grp4Search) = grpParms4(grp4Search).TrialNt
                        workDetail.N = workDetail.N + workDetail.Ni(grp4Search)
                        ComputePowerForGroupIndex(grp4Search, mcProps, workDetail)

                        grpParms4(grp4Search).MinPower = workDetail.PowerCalc(grp4Search)
                        grpParms4(grp4Search).ParmDbl = grpParms4(grp4Search).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(workDetail.Power, grpParms4(grp4Search), sampleLimit, panel)

                    Loop Until (grpParms4(grp4Search).Lower = grpParms4(grp4Search).Upper) Or grpParms4(grp4Search).Finish
                Next grp4Search

                minPower = 1
                For powIdx = 2 To workDetail.NumGroups
                    If workDetail.PowerCalc(powIdx) < minPower Then minPower = workDetail.PowerCalc(powIdx)
                Next powIdx

        End Select


        ''End of Determine Sample Sizes

        ReDim cArray(11)
        cArray(0) = ""
        ' Slots 1 to 11 map to set indices 5 to 15 in order, as in RunPowerSearch.
        cArray(1) = StringTable.GetResourceString(1453580)
        cArray(2) = StringTable.GetResourceString(3505)
        cArray(3) = StringTable.GetResourceString(3485)
        cArray(4) = StringTable.GetResourceString(3465)
        cArray(5) = StringTable.GetResourceString(3428)
        cArray(6) = StringTable.GetResourceString(264510)
        cArray(7) = StringTable.GetResourceString(124839)
        cArray(8) = StringTable.GetResourceString(124833)
        cArray(9) = StringTable.GetResourceString(276827)
        cArray(10) = StringTable.GetResourceString(271094)
        cArray(11) = StringTable.GetResourceString(276830)
        'Initialize SET and Code
        iCols = 0
        ReDim workDetail.P(workDetail.NumGroups)
        ReDim workDetail.Gcnt(workDetail.NumGroups)
        ReDim workDetail.SetLab(workDetail.NumGroups)
        NumStored = -1
        For NPat = 5 To workDetail.MaxSets
            NumStored = NumStored + 1
            If workDetail.NGroups(NPat) > 1 Then workDetail.MultipleTreatmentSets = workDetail.MultipleTreatmentSets + 1
            For N2 = 1 To workDetail.NGroups(NPat)
                iCols = iCols + 1
                workDetail.P(iCols) = workDetail.PSet(NPat)
                ' A set at index 7 uses cArray(3), whether or not the sets before it had any
                ' groups.
                workDetail.SetLab(iCols) = cArray(NumStored + 1)
                If workDetail.NGroups(NPat) > 1 Then workDetail.SetLab(iCols) = workDetail.SetLab(iCols) + N2.ToString
                workDetail.Gcnt(iCols) = workDetail.NGroups(NPat)
            Next N2
        Next NPat

        ' The caller sees the search results only after this copy.
        details = workDetail.Clone()

    End Sub
    ''' <summary>
    ''' Returns the lowest power among indices 2 to count, starting from 1, so index 1 is ignored,
    ''' values above 1 never win, and a count below 2 yields 1; e.g. powers 0.9, 0.75, 0.82 at
    ''' indices 1 to 3 give 0.75.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double, ByRef count As Integer, ByRef minValue As Double)
        Dim idx As Integer
        minValue = 1
        For idx = 2 To count
            If powers(idx) < minValue Then minValue = powers(idx)
        Next idx
    End Sub

End Module
