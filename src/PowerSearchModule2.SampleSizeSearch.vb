Partial Module PowerSearchModule2

    Private Enum LoopStep
        Step0
        Step1
        Step2
        Step3
        Step4
        Step5
        Step6
        Step7
        Step8
        Step9
        Step10
        Step11
        Step12
        Step13
        Step14
        Step15
        Step16
        Step17
        Step18
        Step19
        Step20
        Step21
        Step22
        Step23
        Step24
        Step25
        Step26
        Step27
        Step28
        Step29
        Step30
        Step31
    End Enum

    Private Sub SearchSampleSizeVariant(ByRef Alpha As Double, ByRef Parm As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef PanelFrm As Pass2023.PanelFrm)

        'this sub incorporates code originally in procedures CasesParmCalc, MCCases, GetData, SetStatus, Init

        'convert to type to conform to class in MCcnkt.cls
        Dim PropDetailLocal As WinRatioTypes.MCcntlPropDetailType

        Dim ConfidenceBound As Double
        Dim I As Integer
        Dim J As Integer
        Dim k As Integer
        Dim m As Integer
        Dim StrLoc As Integer
        Dim Count As Integer
        Dim CntrlCnt As Integer          'control group counter

        'Multiple Treatment variables
        Dim MinPower As Double
        Dim SavedNBase As Double

        'string array used in grid for set labels
        Dim SetLabel() As String

        'copy from Init
        PropDetail.NumGroups = 0
        ' NumGroups counts groups only from set index 5 upward, and sets with zero or negative
        ' NGroups add nothing. The loop at 87 skips those sets the same way, so m ends equal
        ' to NumGroups.
        For i = 5 To PropDetail.MaxSets
            If PropDetail.NGroups(i) < 1 Then
            Else
                PropDetail.NumGroups = PropDetail.NumGroups + PropDetail.NGroups(i)
            End If
        Next

        m = 0
        ' These arrays have upper bound NumGroups and are filled from 1, leaving index 0
        ' unused.
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.ARatio(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)

        'find group sizes for data loading
        J = -1
        For i = 5 To PropDetail.MaxSets
            J = J + 1
            If PropDetail.NGroups(i) > 1 Then PropDetail.MultipleTreatmentSets = PropDetail.MultipleTreatmentSets + 1

            For k = 1 To PropDetail.NGroups(i)              'if multiple treatment load again for multiple groups
                m = m + 1
                PropDetail.P(m) = PropDetail.PSet(i)
                PropDetail.ARatio(m) = PropDetail.MultSet(i)
                PropDetail.SetLab(m) = J.ToString
                ' Only the first group of each set records the set's group count here; later
                ' groups keep the default value.
                If k = 1 Then PropDetail.Gcnt(m) = PropDetail.NGroups(i)
            Next k
        Next i

        ReDim PropDetail.Ni(PropDetail.NumGroups)
        ReDim PropDetail.Nc(PropDetail.NumGroups)

        ' The searches work on this copy, and PropDetail takes the result only at the end of
        ' the sub.
        PropDetailLocal = PropDetail.Clone

        'this sub includes a section of code originally in procedure Cases (Module Mxyzptlk)

        ' Use no value for alpha or N or N1, depending on which is one to search
        Select Case PropDetailLocal.Nsearch

            ' Nsearch picks the mode. Values other than Step0 to Step4 run no search and go
            ' straight to relabelling.
            Case LoopStep.Step0

                FormLauncher.ClampSampleSize(Alpha)

                'used for checking, only to make meaningful comparisons
                For i = 1 To PropDetailLocal.NumGroups
                    ' Forces every ratio to 1, so all groups are sized equally from NBase.
                    PropDetailLocal.ARatio(i) = 1
                Next

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = 0

                Dim SearchLoop As WinRatioTypes.MALoopParmsType
                With SearchLoop
                    .InitDefaults()

                    ' Each pass tries a value, computes power and narrows the bounds. The loop
                    ' ends when NextTrialValue has collapsed the bounds or
                    ' UpdateBoundsFromParms sets Finish.
                    Do
                        NextTrialValue(.Iter, .Lower, .Upper, PropDetailLocal.NBase)

                        'use f.nsearch settings for both MC and iterative cases
                        'GroupPower calls the Calc routine, which uses f.nsearch = true to find power
                        'in the iterative case and calculates or searches appropriately depending on input
                        ComputeGroupPower(Parm, PropDetailLocal)
                        'set minimum power for the set
                        FindMinimumPower(PropDetailLocal.PowerCalc, PropDetailLocal.NumGroups, .MinPower)

                        .ParmDbl = PropDetailLocal.NBase
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, SearchLoop, Alpha, PanelFrm)
                    Loop Until .Lower = .Upper Or .Finish
                End With

            Case LoopStep.Step1

                'for alpha to solve for
                FormLauncher.ClampSampleSize(Alpha)

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = -1

                Dim SearchLoop As WinRatioTypes.MALoopParmsType
                With SearchLoop
                    .InitDefaults()

                    ConfidenceBound = 0
                    Do
                        ' ConfidenceBound is the searched value here. It becomes Ni for every
                        ' group after the first, while group 1 keeps NBase for both sizes.
                        NextTrialValue(.Iter, .Lower, .Upper, ConfidenceBound)

                        'set N for set loaded from control panel for P1Ni
                        For CntrlCnt = 1 To PropDetailLocal.NumGroups
                            ' Group 1 restarts N on each trial, so N holds only the current
                            ' trial's total.
                            If CntrlCnt = 1 Then
                                PropDetailLocal.Nc(1) = PropDetailLocal.NBase
                                PropDetailLocal.Ni(1) = PropDetailLocal.NBase
                                PropDetailLocal.N = PropDetailLocal.NBase
                            Else
                                PropDetailLocal.Nc(CntrlCnt) = PropDetailLocal.NBase
                                PropDetailLocal.Ni(CntrlCnt) = ConfidenceBound
                                PropDetailLocal.N = PropDetailLocal.N + PropDetailLocal.Ni(CntrlCnt)
                            End If
                        Next

                        'if sampling all groups together
                        ComputeGroupPower(Parm, PropDetailLocal)

                        'set minimum power for set
                        FindMinimumPower(PropDetailLocal.PowerCalc, PropDetailLocal.NumGroups, .MinPower)

                        .ParmDbl = ConfidenceBound
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, SearchLoop, Alpha, PanelFrm)
                    Loop Until .Lower = .Upper Or .Finish
                End With

            Case LoopStep.Step2

                'for alpha to solve for
                FormLauncher.ClampSampleSize(Alpha)

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = 1

                Dim SearchLoop As WinRatioTypes.MALoopParmsType
                With SearchLoop
                    .InitDefaults()

                    Do
                        NextTrialValue(.Iter, .Lower, .Upper, PropDetailLocal.NBase)

                        'set N for set loaded from control panel for P1Ni
                        PropDetailLocal.N = 0
                        For CntrlCnt = 1 To PropDetailLocal.NumGroups
                            PropDetailLocal.Nc(CntrlCnt) = PropDetailLocal.Nc(1)                'always equal to first control group
                            ' Ni scales NBase by the group's ratio; for example, NBase 120 and
                            ' ratio 0.5 give 60. AbsValue keeps the size non-negative when the
                            ' product is negative.
                            PropDetailLocal.Ni(CntrlCnt) = MathHelper.AbsValue(PropDetailLocal.NBase * PropDetailLocal.ARatio(CntrlCnt))
                            PropDetailLocal.N = PropDetailLocal.N + PropDetailLocal.Ni(CntrlCnt)
                        Next

                        'if sampling all groups together
                        ComputeGroupPower(Parm, PropDetailLocal)

                        'set minimum power for set
                        FindMinimumPower(PropDetailLocal.PowerCalc, PropDetailLocal.NumGroups, .MinPower)

                        .ParmDbl = PropDetailLocal.NBase
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, SearchLoop, Alpha, PanelFrm)
                    Loop Until .Lower = .Upper Or .Finish
                End With

            Case LoopStep.Step3

                FormLauncher.ClampSampleSize(Alpha)

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = -1

                'set up initially
                Dim MALoop(PropDetailLocal.NumGroups) As WinRatioTypes.MALoopParmsType

                For CntrlCnt = 1 To PropDetailLocal.NumGroups
                    MALoop(CntrlCnt).InitDefaults()
                Next

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                ' Each treatment group runs its own search with its own MALoop bounds. Every
                ' group therefore starts again at 1000 and stops on its own comparison. Group
                ' 1 is set once, before the first group's search.
                For CntrlCnt = 2 To PropDetailLocal.NumGroups
                    Do
                        If CntrlCnt = 2 Then
                            PropDetailLocal.Nc(1) = PropDetailLocal.NBase
                            PropDetailLocal.Ni(1) = PropDetailLocal.NBase
                            PropDetailLocal.N = PropDetailLocal.NBase
                        End If 'CntrlCnt = 2

                        NextTrialValue(MALoop(CntrlCnt).Iter, MALoop(CntrlCnt).Lower, MALoop(CntrlCnt).Upper, MALoop(CntrlCnt).TrialNt)

                        PropDetailLocal.Nc(CntrlCnt) = PropDetailLocal.NBase
                        PropDetailLocal.Ni(CntrlCnt) = MALoop(CntrlCnt).TrialNt
                        PropDetailLocal.N = PropDetailLocal.N + PropDetailLocal.Ni(CntrlCnt)

                        'calc Power 1 grp, n1 + n2 size grp
                        ComputeSingleGroupPower(CntrlCnt, Parm, PropDetailLocal)
                        'report minPower
                        MALoop(CntrlCnt).MinPower = PropDetailLocal.PowerCalc(CntrlCnt)

                        MALoop(CntrlCnt).ParmDbl = MALoop(CntrlCnt).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, MALoop(CntrlCnt), Alpha, PanelFrm)
                    Loop Until MALoop(CntrlCnt).Lower = MALoop(CntrlCnt).Upper Or MALoop(CntrlCnt).Finish
                Next 'CntrlCnt

                'set minimum power for set
                MinPower = 1
                For CntrlCnt = 2 To PropDetailLocal.NumGroups
                    If PropDetailLocal.PowerCalc(CntrlCnt) < MinPower Then MinPower = PropDetailLocal.PowerCalc(CntrlCnt)
                Next

            Case LoopStep.Step4

                FormLauncher.ClampSampleSize(Alpha)

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = 1

                Dim SearchLoop As WinRatioTypes.MALoopParmsType
                With SearchLoop
                    .InitDefaults()

                    Do
                        NextTrialValue(.Iter, .Lower, .Upper, PropDetailLocal.NBase)

                        'set N for set loaded from control panel for P1Ni
                        PropDetailLocal.N = 0
                        For CntrlCnt = 1 To PropDetailLocal.NumGroups
                            PropDetailLocal.Nc(CntrlCnt) = PropDetailLocal.Nc(1)                'always equal to N1
                            PropDetailLocal.Ni(CntrlCnt) = MathHelper.AbsValue(PropDetailLocal.NBase * PropDetailLocal.ARatio(CntrlCnt))
                            PropDetailLocal.N = PropDetailLocal.N + PropDetailLocal.Ni(CntrlCnt)
                        Next

                        'if sampling all groups together
                        ComputeGroupPower(Parm, PropDetailLocal)

                        'set minimum power for set
                        FindMinimumPower(PropDetailLocal.PowerCalc, PropDetailLocal.NumGroups, .MinPower)

                        .ParmDbl = PropDetailLocal.NBase
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, SearchLoop, Alpha, PanelFrm)
                    Loop Until .Lower = .Upper Or .Finish
                End With

                ' Step4 runs in two phases. The joint search above fixes NBase, and the
                ' per-group searches below size each treatment group against a control of
                ' NBase * ARatio(1).
                SavedNBase = PropDetailLocal.NBase

                FormLauncher.ClampSampleSize(Alpha)

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                'set f.Inputpower to sample size, neq 1
                PropDetailLocal.InputPower = -1

                'set up initially
                Dim MALoop(PropDetailLocal.NumGroups) As WinRatioTypes.MALoopParmsType

                For CntrlCnt = 1 To PropDetailLocal.NumGroups
                    MALoop(CntrlCnt).InitDefaults()
                Next

                ReDim PropDetailLocal.PowerCalc(PropDetailLocal.NumGroups)

                For CntrlCnt = 2 To PropDetailLocal.NumGroups
                    Do
                        'first group taken from the base sample size
                        PropDetailLocal.Nc(1) = PropDetailLocal.NBase * PropDetailLocal.ARatio(1)
                        PropDetailLocal.Ni(1) = PropDetailLocal.Nc(1)
                        PropDetailLocal.N = PropDetailLocal.Nc(1)

                        NextTrialValue(MALoop(CntrlCnt).Iter, MALoop(CntrlCnt).Lower, MALoop(CntrlCnt).Upper, MALoop(CntrlCnt).TrialNt)

                        PropDetailLocal.Nc(CntrlCnt) = PropDetailLocal.Nc(1)
                        PropDetailLocal.Ni(CntrlCnt) = MALoop(CntrlCnt).TrialNt
                        PropDetailLocal.N = PropDetailLocal.N + PropDetailLocal.Ni(CntrlCnt)

                        'calc Power 1 grp, n1 + n2 size grp
                        ComputeSingleGroupPower(CntrlCnt, Parm, PropDetailLocal)
                        'report minPower
                        MALoop(CntrlCnt).MinPower = PropDetailLocal.PowerCalc(CntrlCnt)

                        MALoop(CntrlCnt).ParmDbl = MALoop(CntrlCnt).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(PropDetailLocal.Power, MALoop(CntrlCnt), Alpha, PanelFrm)
                    Loop Until MALoop(CntrlCnt).Lower = MALoop(CntrlCnt).Upper Or MALoop(CntrlCnt).Finish
                Next 'CntrlCnt

                'set minimum power for set
                MinPower = 1
                For CntrlCnt = 2 To PropDetailLocal.NumGroups
                    If PropDetailLocal.PowerCalc(CntrlCnt) < MinPower Then MinPower = PropDetailLocal.PowerCalc(CntrlCnt)
                Next

        End Select

        'for all cases do confirmation run

        SetLabel = New String() {"", "A", "B", "C", "D", "Control", "1", "2", "3", "4", "5", "6"}

        Count = 0
        ' Redimensioning clears P, Gcnt and SetLab, so the numeric labels from the first pass
        ' are replaced by the letter labels built below.
        ReDim PropDetailLocal.P(PropDetailLocal.NumGroups)
        ReDim PropDetailLocal.Gcnt(PropDetailLocal.NumGroups)
        ReDim PropDetailLocal.SetLab(PropDetailLocal.NumGroups)

        StrLoc = -1
        ' Sets from index 5 upward map to SetLabel(1) onward: A, B, C, D, Control, then 1 to
        ' 6. SetLabel ends at index 11, so more than 11 sets (MaxSets above 15) indexes past
        ' its end.
        For i = 5 To PropDetailLocal.MaxSets

            'StrLoc gives correct index in use of SetLabel
            StrLoc = StrLoc + 1

            If PropDetailLocal.NGroups(i) > 1 Then PropDetailLocal.MultipleTreatmentSets = PropDetailLocal.MultipleTreatmentSets + 1

            'get  set data for single treatment groups and multiple treatments with unequal nis
            For J = 1 To PropDetailLocal.NGroups(i)
                ' Count walks the groups in the same order as m above. This keeps label, P and
                ' Gcnt at each index lined up with the Nc and Ni the search filled in.
                Count = Count + 1
                'PThetaD, PThetaPSet correct, PSet just cleans it
                PropDetailLocal.P(Count) = PropDetailLocal.PSet(i)
                'PropDetail doesn't clean set array for single treatment groups, set error variances for TReat separately
                PropDetailLocal.SDi(Count) = PropDetailLocal.SDset(i) * PropDetailLocal.SD
                PropDetailLocal.SetLab(Count) = SetLabel(StrLoc + 1)
                ' A set holding several groups numbers them. For example, a set labelled B
                ' with three groups gives B1, B2, B3, while a single-group set keeps the bare
                ' label.
                If PropDetailLocal.NGroups(i) > 1 Then PropDetailLocal.SetLab(Count) = PropDetailLocal.SetLab(Count) & J.ToString
                PropDetailLocal.Gcnt(Count) = PropDetailLocal.NGroups(i)
            Next J

        Next i 'NumGroups

        'set Propdetail to reflect possible changes in PropdetailLocal
        PropDetail = PropDetailLocal.Clone

    End Sub 'SearchSampleSizeVariant

    ''' <summary>
    ''' Finds the power of the weakest comparison. Index 1 is the control and is skipped. With
    ''' fewer than two groups MinPower stays 1.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)

        Dim I As Integer

        MinPower = 1
        For I = 2 To NumGroups

            If PowerCalc(I) < MinPower Then MinPower = PowerCalc(I)

        Next I

    End Sub 'FindMinimumPower

    ''' <summary>
    ''' Picks the next value to try between Lower and Upper. When the incremented Count is 1 the
    ''' trial is always 1000. Later calls step forward from Lower by a fraction of the gap, and
    ''' that fraction grows as the gap narrows. The search only bisects once the gap is 110 or
    ''' less.
    ''' </summary>
    Private Sub NextTrialValue(ByRef Count As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef TrialN As Double)

        Dim Xinc As Double

        Count = Count + 1

        Select Case Count

            Case 1
                TrialN = 1000

            Case Else
                Xinc = Upper - Lower

                ' A gap of 1 or less collapses the bounds so the callers' Loop Until Lower =
                ' Upper ends. The midpoint branch then returns Fix(Upper).
                If Xinc <= 1 Then
                    Lower = Upper 'make them all the same value at end
                    Xinc = 0
                End If  'Xinc <= 1

                ' Examples: Lower 0, Upper 20000 gives 10; Lower 1000, Upper 3000 gives 1020;
                ' Lower 100, Upper 400 gives 130; Lower 10, Upper 60 gives 35. Fix truncates
                ' toward zero, so trial values are whole numbers.
                If Xinc > 9000 Then
                    TrialN = Fix(Lower + Xinc * 0.0005)
                Else
                    If Xinc > 1010 Then
                        TrialN = Fix(Lower + Xinc * 0.01)
                    Else
                        If Xinc > 110 Then
                            TrialN = Fix(Lower + Xinc * 0.1)
                        Else
                            TrialN = Fix((Lower + Upper) / 2)
                        End If
                    End If
                End If

        End Select

    End Sub 'NextTrialValue

End Module
