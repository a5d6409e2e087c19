' Helpers for a two-group power calculation on rates, where the rate ratio is tested on the log
' scale and the variance has a dispersion term. RunIteration and ComputeTrialPower both work on
' one BADetail record passed by reference. RunIteration resets its search state and turns the
' entered sizes into group sizes of at least 1. ComputeTrialPower turns the current N1 and N2 into
' PowerTrial and BetaTrial. LoadPanelValues fills a GroupSpecs value vector from a spreadsheet
' column. InitializeSequenceTable lays out the column orders of a result grid. Throughout,
' -1.7E+308 marks a missing or invalid value.
Option Strict Off
Option Explicit On
Partial Module PowerFormulas

    ''' <summary>
    ''' Builds Result so that Result(i) = Source(Indices(i)), sized and zero-based like Indices. An
    ''' empty Indices gives LastX = -1, so Result becomes an empty array and the loop never runs. An
    ''' index outside Source's bounds throws.
    ''' </summary>
    Private Sub RemapStrings(ByVal Indices() As Integer, ByVal Source() As String, ByRef Result() As String)
        Dim LastX As Integer = Indices.Count() - 1
        ReDim Result(LastX)
        Dim StartX As Integer = 0
        Dim ItemX As Integer
        For ItemX = StartX To LastX
            Result(ItemX) = Source(Indices(ItemX))
        Next ItemX
    End Sub

    ''' <summary>
    ''' Prepares BADetail for a new search. Finish and iter go back to 0, and Old1/Old2 get the
    ''' lowest sentinel so that any first computed value differs from them. Results column J records
    ''' the sizes as entered before they are normalised.
    ''' </summary>
    Private Sub RunIteration(ByRef BADetail As DesignCalculations.BADetailType, ByRef Results(,) As Double)
        BADetail.Finish = 0
        BADetail.iter = 0
        BADetail.Beta = 1.0# - BADetail.Power
        BADetail.Old1 = -1.7E+308
        BADetail.Old2 = -1.7E+308
        Results(1, BADetail.J) = BADetail.N1
        Results(2, BADetail.J) = BADetail.N2

        Dim NewN1 As Double
        Dim NewN2 As Double

        ' UseR says how N1 and N2 are read. Case 0 treats them as two group sizes, case 1 treats
        ' N2 as a multiple of N1, and case 2 treats N2 as a percentage share of N1. Any other UseR
        ' leaves NewN1 and NewN2 at 0, so N1 ends at 0 and N2 is raised to 1.
        Select Case BADetail.UseR
            Case 0 'N1,N2
                NewN1 = MathHelper.AbsValue(BADetail.N1)
                If NewN1 < 1.0# Then
                    NewN1 = 1.0#
                End If
                NewN2 = MathHelper.AbsValue(BADetail.N2)
            Case 1 'RelMag, N1
                NewN1 = MathHelper.AbsValue(BADetail.N1)
                If NewN1 < 1.0# Then
                    NewN1 = 1.0#
                End If
                NewN2 = Math.Abs(MathHelper.AbsValue(NewN1 * BADetail.N2))
            Case 2 'N1, Perc
                NewN1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(BADetail.N1) * BADetail.N2 / 100.0#))
                If NewN1 < 1.0# Then
                    NewN1 = 1.0#
                End If
                ' NewN2 is the distance between the raw N1 and the share taken for group 1. For
                ' example, a total of 200 with a share of 60 gives 140.
                NewN2 = Math.Abs(BADetail.N1 - NewN1)
        End Select

        BADetail.N1 = NewN1
        BADetail.N2 = NewN2
        ' After every case, N2 is kept at 1 or more, as N1 already is in each listed case.
        If BADetail.N2 < 1.0# Then
            BADetail.N2 = 1.0#
        End If

        Results(4, BADetail.J) = BADetail.Alpha
        Results(3, BADetail.J) = BADetail.Beta
    End Sub

    ''' <summary>
    ''' Needs N1, N2, L1, L2, T1, Disp, RR0, Alpha, TestType and the direction to be set;
    ''' RunIteration sets the sizes first. Writes RR, PowerTrial and BetaTrial.
    ''' </summary>
    Private Sub ComputeTrialPower(ByRef BADetail As DesignCalculations.BADetailType)
        'calculate power and beta for trial N1, N2

        Dim VarTest As Double
        Dim Ratio As Double
        Dim Denom As Double
        Dim Numer As Double
        Dim VarNull As Double
        Dim ZAlpha As Double
        Dim QuadA As Double
        Dim QuadB As Double
        Dim QuadDisc As Double
        Dim QuadC As Double
        Dim ZStat As Double

        ' HigherBetter takes the quantile at Alpha, and every other direction takes it at 1 -
        ' Alpha. The sign of ZAlpha therefore matches the tail used below.
        Dim Direction As Pass2023.Enums._AltHypoDirection3 = BADetail.AltHypoDirectionNI

        If Direction = Pass2023.Enums._AltHypoDirection3.HigherBetter Then
            ZAlpha = DistributionFunctions.InverseNormalNewton(BADetail.Alpha)
        Else
            ZAlpha = DistributionFunctions.InverseNormalNewton(1.0# - BADetail.Alpha)
        End If

        ' Ratio is the group-2 to group-1 size ratio. A non-positive N1 forces Ratio to 0, and
        ' that drives both variances invalid.
        If BADetail.N1 > 0 Then
            Ratio = BADetail.N2 / BADetail.N1
        Else
            Ratio = 0
        End If

        ' RR is updated only when the null variance can be formed. Example: T1=1, L1=1, L2=2,
        ' Ratio=1 and Disp=0 give VarNull = 1*(1 + 1/2) = 1.5.
        If BADetail.T1 <> 0 And BADetail.L1 > 0 And BADetail.L2 > 0 And Ratio > 0 Then
            BADetail.RR = BADetail.L2 / BADetail.L1
            VarNull = 1.0# / BADetail.T1 * (1.0# / BADetail.L1 + 1.0# / (Ratio * BADetail.L2)) + (1.0# + Ratio) * BADetail.Disp / Ratio
        Else
            VarNull = -1.7E+308
        End If

        ' TestType chooses the variance used in the critical value. Type 0 reuses VarNull. Type 1
        ' evaluates at the null ratio RR0. Type 2 solves a quadratic in the rates under RR0.
        Select Case BADetail.TestType
            Case 0
                VarTest = VarNull
            Case 1
                Numer = (1.0# + BADetail.RR0 * Ratio) ^ 2
                Denom = BADetail.T1 * BADetail.RR0 * Ratio * (BADetail.L1 + Ratio * BADetail.L2)
                ' A zero denominator or ratio marks VarTest invalid, so the power falls to 0
                ' below.
                If Denom <> 0 And Ratio <> 0 Then
                    VarTest = Numer / Denom + (1.0# + Ratio) * BADetail.Disp / Ratio
                Else
                    VarTest = -1.7E+308
                End If
            Case 2
                QuadA = -BADetail.Disp * BADetail.T1 * BADetail.RR0 * (1.0# + Ratio)
                QuadB = BADetail.Disp * BADetail.T1 * (BADetail.L1 * BADetail.RR0 + Ratio * BADetail.L2) - (1.0# + Ratio * BADetail.RR0)
                QuadC = BADetail.L1 + Ratio * BADetail.L2
                QuadDisc = QuadB ^ 2 - 4.0# * QuadA * QuadC
                ' Only the root built from -QuadB - Sqrt(QuadDisc) is used. If the denominator,
                ' Ratio or RR0 is zero, VarTest keeps its initial 0, and the positivity check
                ' below then sets the power to 0.
                If QuadDisc >= 0 Then
                    Denom = BADetail.T1 * (-QuadB - Math.Sqrt(QuadDisc))
                    If Denom <> 0 And Ratio <> 0 And BADetail.RR0 <> 0 Then
                        VarTest = 2.0# * QuadA / Denom * (1.0# + 1.0# / (Ratio * BADetail.RR0)) + (1.0# + Ratio) * BADetail.Disp / Ratio
                    End If
                Else
                    VarTest = -1.7E+308
                End If
        End Select

        ' Both variances must be positive, because their square roots are taken. Any failed input
        ' gives power 0 and beta 1 rather than an error.
        If VarNull > 0 And VarTest > 0 And BADetail.L1 > 0 And BADetail.L2 > 0 Then
            ' ZStat compares sqrt(N1) times the gap between log RR0 and the log observed ratio
            ' L2/L1 with the critical value scaled by the test standard deviation.
            ZStat = Math.Sqrt(BADetail.N1) * (Math.Log(BADetail.RR0) - Math.Log(BADetail.L2 / BADetail.L1)) - ZAlpha * Math.Sqrt(VarTest)
            ' Only the two listed directions set PowerTrial. Any other direction leaves the
            ' previous PowerTrial, and BetaTrial is derived from it.
            Select Case BADetail.AltHypoDirectionNI
                Case Pass2023.Enums._AltHypoDirection3.HigherBetter
                    BADetail.PowerTrial = 1.0# - DistributionFunctions.NormalCdf2(ZStat / Math.Sqrt(VarNull))
                Case Pass2023.Enums._AltHypoDirection3.HigherWorse
                    BADetail.PowerTrial = DistributionFunctions.NormalCdf2(ZStat / Math.Sqrt(VarNull))
            End Select
        Else
            BADetail.PowerTrial = 0
        End If

        BADetail.BetaTrial = 1.0# - BADetail.PowerTrial
    End Sub

    ''' <summary>
    ''' Reads the column named in PanelObj.Values2(0) into GroupSpecs.ValueArray(1..SetCount). On a
    ''' failure it only sets Description to a message and returns, leaving the fields set so far in
    ''' place.
    ''' </summary>
    Private Sub LoadPanelValues(ByVal Response As Integer, ByRef GroupSpecs As DesignCalculations.DeltaXInfo, ByRef PanelObj As PanelObjects.PanelObjType, ByRef PnlF As Pass2023.PanelFrm)
        'create vector (1 to NGroups) of variable values

        Dim VarX As Integer
        Dim ErrTab() As String
        Dim NVar As Integer = 0
        Dim VarEff As Double
        Dim VarNo() As Integer
        Dim VarRec As ConfigValues.ValueType
        Dim RowX As Integer
        Dim Value As Double
        Dim R As Integer

        '****************************************************
        'find panel variable number (VarNo) from panel name
        '****************************************************
        Dim Options As Integer = 1
        Dim Panelname As String = UCase(Trim(PanelObj.Values2(0)))
        ' The name may expand to several variables, but only the first, VarNo(1), is read.
        PanelRangeParser.ExpandCellIndices(Options, Panelname, NVar, VarNo, PnlF.SpreadsheetForm)

        ' Messages are picked by Response and use slots 1-3. For a Response other than 0 or 1 the
        ' slots stay Nothing.
        ErrTab = New String(10) {}

        Select Case Response
            Case 0
                ErrTab(1) = StringTable.GetResourceString(1339815)
                ErrTab(2) = StringTable.GetResourceString(1339945)
                ErrTab(3) = StringTable.GetResourceString(1340075)
            Case 1
                ErrTab(1) = StringTable.GetResourceString(1340170)
                ErrTab(2) = StringTable.GetResourceString(1340308)
                ErrTab(3) = StringTable.GetResourceString(1340446)
        End Select

        If NVar < 1 Then
            GroupSpecs.Description = ErrTab(1)
            Exit Sub
        End If

        VarRec.VarNo = VarNo(1)
        ' SetCount is the last non-empty row, and rows 1..VarX are all read. Slot 0 of ValueArray
        ' is unused.
        VarX = FormatSettings.FindLastNonEmptyRow(PnlF.SpreadsheetForm, VarRec.VarNo)
        If VarX < 1 Then
            GroupSpecs.Description = ErrTab(2)
            Exit Sub
        End If

        GroupSpecs.SetCount = VarX
        ReDim GroupSpecs.ValueArray(GroupSpecs.SetCount)
        GroupSpecs.Label = PnlF.SpreadsheetForm.Variables.Names(VarNo(1))

        '***********************************
        'read variable values Into ValueArray
        '***********************************

        VarEff = 0

        For RowX = 1 To VarX

            VarRec.Row = RowX
            Value = FormatSettings.ReadVariableValue(VarRec, PnlF.SpreadsheetForm)
            Select Case Response

                Case 0

                    ' Any missing cell aborts the load, so a partly filled ValueArray can remain.
                    If Value = -1.7E+308 Then
                        GroupSpecs.Description = ErrTab(3)
                        Exit Sub
                    End If

                    GroupSpecs.ValueArray(RowX) = Value

                Case 1

                    If Value = -1.7E+308 Then
                        GroupSpecs.Description = ErrTab(3)
                        Exit Sub
                    End If

                    GroupSpecs.ValueArray(RowX) = Value
                    VarEff = VarEff + Value

            End Select

        Next RowX

        '*********************
        'check probabilities
        '*********************

        If Response = 1 Then
            ' With Response 1, the values are scaled to sum to 1; for example, 1 and 3 become 0.25
            ' and 0.75. A non-positive total leaves the raw values.
            If VarEff > 0 Then
                For R = 1 To VarX
                    GroupSpecs.ValueArray(R) = GroupSpecs.ValueArray(R) / VarEff
                Next R
            End If
        End If

    End Sub

    ''' <summary>
    ''' The grid has 8 variants in the first index and 2 in the second. First indices 0-3 lead with
    ''' column 19 and 4-7 with column 0. An index of 2 or 6 inserts 3,4 and an index of 3 or 7
    ''' inserts 5,6 after column 9. A second index of 1 puts column 1 after the leading column.
    ''' </summary>
    Private Sub InitializeSequenceTable(ByRef Table As PriorModule.TableContainer)
        Table.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}

        With Table.ResultGrid(0, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(1, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(2, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(3, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(4, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(5, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(6, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(7, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(0, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(1, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(2, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(3, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(4, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(5, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(6, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With Table.ResultGrid(7, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
    End Sub

    Private Enum ToggleState As Integer
        Off = 0
        [On] = 1
    End Enum

    ''' <summary>
    ''' The integers 2 and 18 have no member here.
    ''' </summary>
    Private Enum StageKind As Integer
        Stage0 = 0
        Stage1 = 1
        Stage3 = 3
        Stage4 = 4
        Stage5 = 5
        Stage6 = 6
        Stage7 = 7
        Stage8 = 8
        Stage9 = 9
        Stage10 = 10
        Stage11 = 11
        Stage12 = 12
        Stage13 = 13
        Stage14 = 14
        Stage15 = 15
        Stage16 = 16
        Stage17 = 17
        Stage19 = 19
        Stage20 = 20
        Stage21 = 21
    End Enum

    Private Enum FlagState As Integer
        Clear = 0
        [Set] = 1
    End Enum

    ''' <summary>
    ''' The integer 5 has no member here.
    ''' </summary>
    Private Enum ModeKind As Integer
        Mode0 = 0
        Mode1 = 1
        Mode2 = 2
        Mode3 = 3
        Mode4 = 4
        Mode6 = 6
    End Enum

    Private Enum ChoiceKind As Integer
        Choice0 = 0
        Choice1 = 1
        Choice2 = 2
    End Enum

    Private Enum LevelKind As Integer
        Level0 = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
    End Enum

    Private Enum StepKind As Integer
        Step0 = 0
        Step1 = 1
        Step2 = 2
    End Enum

End Module
