' Gathers private helpers and code enums that build design tables. One pair of routines prepares a
' power-analysis detail record. It seeds a column of the LocCR table and resets the iteration
' fields. It then maps the record onto a CRMeanType, runs the noninferiority power calculator and
' copies sample sizes and power back. Other routines read one sheet column into a DeltaXInfo value
' array, optionally scaled to sum to one, and fill item-code lists in a result grid.
Imports System.Math

Partial Module DesignTables

#Region "Uncategorized"
    Private Enum TrialPhase
        Unspecified = 0
        First = 1
        Second = 2
    End Enum
    Private Enum PowerMode
        None = 0
        [Single] = 1
        [Double] = 2
    End Enum


    Private Enum DesignKind
        Parallel = 0
        Crossover = 1
        Cluster = 2
    End Enum

    Private Enum JobState
        Pending = 0
        Running = 1
        Paused = 2
        Done = 3
        Failed = 4
        Skipped = 5
        Retry = 6
        Cancelled = 7
    End Enum


    Private Enum Stage
        Start = 0
        Load = 1
        Validate = 2
        Compute = 3
        Check = 4
        Store = 5
        Report = 6
        Finish = 7
    End Enum


    ''' <summary>
    ''' The values are not contiguous (4, 6, 14 and 18 to 20 are absent) and Visit (15) is declared
    ''' after Block (16). The integers themselves are what get stored in ItemCodes, so renumbering a
    ''' member changes the stored codes.
    ''' </summary>
    Private Enum VariableCode
        Unused = 0
        Arm = 1
        Period = 2
        Sequence = 3

        Subject = 5

        Replicate = 7


        Cell = 8
        Level = 9

        Factor = 10
        Stratum = 11

        Block = 16
        Site = 17

        Visit = 15

        Dose = 12
        Response = 13
        Baseline = 21

        Endpoint = 22
        Outcome = 23
        Weight = 24
    End Enum
#End Region

#Region "Binary Attribute"

    ''' <summary>
    ''' Result is reallocated to the length of Indices, and every index must be a valid position in
    ''' Labels. Example: Indices {2, 0} with Labels {"a", "b", "c"} gives {"c", "a"}. Empty Indices
    ''' gives LastIndex -1, an empty Result and no loop passes.
    ''' </summary>
    Private Sub MapLabels(ByVal Indices As Integer(), ByVal Labels As String(), ByRef Result As String())
        Dim LastIndex As Integer = Indices.Count() - 1
        ReDim Result(LastIndex)
        For I As Integer = 0 To LastIndex
            Result(I) = Labels(Indices(I))
        Next I
    End Sub

#Region "Power Analysis"

    ''' <summary>
    ''' Beta is derived as 1 - Power, so Power 0.8 gives 0.2. Old1 and Old2 start at -1.7E+308. Rows
    ''' 1 to 5 of column BA.J are written, so LocCR must reach row 5 and column J. The KK2 written
    ''' is whatever BA.KK2 holds at this call.
    ''' </summary>
    Private Sub FillDetailTable(ByRef BA As DesignCalculations.BADetailType, ByRef LocCR As Double(,))
        BA.Finish = 0
        BA.iter = 0
        BA.Beta = 1 - BA.Power

        BA.Old1 = -1.7E+308
        BA.Old2 = -1.7E+308
        LocCR(1, BA.J) = BA.K1
        LocCR(5, BA.J) = BA.KK2
        LocCR(2, BA.J) = BA.K2
        LocCR(4, BA.J) = BA.Alpha
        LocCR(3, BA.J) = BA.Beta
    End Sub

''' <summary>
''' Only BA fields feed the calculator. Results come back through the CRMeanType passed ByRef and
''' are then copied into BA.
''' </summary>
Private Sub ComputeDetailValues(ByRef BA As DesignCalculations.BADetailType)
    Dim PA As WinRatioTypes.CRMeanType = Nothing

    PA.AltHypo = BA.AltHypo
    PA.TestType = BA.TestType
    PA.K1 = BA.K1
    PA.K2 = BA.K2
    PA.M1 = BA.M1
    PA.MM2 = BA.M2
    PA.Alpha = BA.Alpha
    ' A negative K2 is read as a multiple of K1: K1 = 10 and K2 = -0.5 give KK2 = 5.
    If PA.K2 >= 0 Then
        PA.KK2 = PA.K2
    Else
        PA.KK2 = Abs(PA.K2 * PA.K1)
    End If
    ' K adds KK2 only when K2 is positive, so K1 = 10 and K2 = -0.5 give K = 10.
    PA.K = 0
    If PA.K1 > 0 Then
        PA.K += PA.K1
    End If
    If PA.K2 > 0 Then
        PA.K += PA.KK2
    End If
    ' Sizes round up: K1 = 10 and M1 = 2.5 give N1 = 25.
    PA.N1 = Ceiling(PA.K1 * PA.M1)
    PA.N2 = Ceiling(PA.KK2 * PA.MM2)

    PA.COV = BA.CV
    ' AltHypo 1 passes SM unchanged, and any other value passes its negation.
    If PA.AltHypo = 1 Then
        PA.NIM = BA.SM  'pi2-pi1
    Else
        PA.NIM = -BA.SM 'pi1-pi2
    End If
    PA.Delta = BA.DL 'mu1 - mu2
    PA.Sigma = BA.SD
    PA.Rho = BA.Ro

    CrMeanNoninferiorityModule.CalculateCrMeanNoninferiorityPower(PA)

    BA.K1 = PA.K1
    BA.KK2 = PA.KK2
    BA.K2 = PA.K2
    BA.N1 = PA.N1
    BA.N2 = PA.N2
    BA.PowerTrial = PA.PowerTrial
    BA.BetaTrial = PA.BetaTrial
End Sub

#End Region

#Region "Means"

    ''' <summary>
    ''' The range text in Values2(0) is trimmed and uppercased before parsing, and only the first
    ''' parsed column is read. Values go to ValueArray(1..n), and entry 0 stays 0. NOF picks the
    ''' message set, and NOF 1 also scales the values to sum to one. Each failure sets Description
    ''' and exits early.
    ''' </summary>
    Private Sub LoadPanelVariable(ByVal NOF As Integer, ByRef Locarm As DesignCalculations.DeltaXInfo, ByRef PObj As PanelObjects.PanelObjType, ByRef Parent As Pass2023.PanelFrm)
    Dim FoundCol As Integer
    Dim RC As Integer
    Dim MsgStr(10) As String
        Dim ColArray() As Integer
    Dim Total As Double
    Dim VT As ConfigValues.ValueType
    Dim CCC As Double
    Dim I As Integer

      PanelRangeParser.ExpandCellIndices(1, UCase(Trim(PObj.Values2(0))), RC, ColArray, Parent.Sheet)

    Select Case NOF
    Case 0
        MsgStr(1) = StringTable.GetResourceString(1324633)
        MsgStr(2) = StringTable.GetResourceString(1324760)
        MsgStr(3) = StringTable.GetResourceString(1324887)
    Case 1
        MsgStr(1) = StringTable.GetResourceString(1324980)
        MsgStr(2) = StringTable.GetResourceString(1325116)
        MsgStr(3) = StringTable.GetResourceString(1325252)
    End Select

    ' An RC below 1 means the range gave no columns.
    If RC < 1 Then
        Locarm.Description = MsgStr(1)
        Exit Sub
    End If

    VT.VarNo = ColArray(1)


    ' FoundCol holds the last non-empty row of that column and becomes the row count.
    FoundCol = FormatSettings.FindLastNonEmptyRow(Parent.Sheet, VT.VarNo)
    If FoundCol < 1 Then
        Locarm.Description = MsgStr(2)
        Exit Sub
    End If
    Locarm.SetCount = FoundCol
    ReDim Locarm.ValueArray(0 To Locarm.SetCount)
    Locarm.Label = Parent.Sheet.DataInfo.ColumnLabel(ColArray(1))

    Total = 0.0
    For I = 1 To FoundCol
        VT.Row = I
            CCC = FormatSettings.ReadVariableValue(VT, Parent.Sheet)
        Select Case NOF
        Case 0
            ' A cell read as -1.7E+308 stops loading with the third message. ValueArray is then
            ' left partly filled and SetCount already set.
            If CCC = -1.7E+308 Then
                Locarm.Description = MsgStr(3)
                Exit Sub
            Else
                Locarm.ValueArray(I) = CCC
            End If
        Case 1
            If CCC = -1.7E+308 Then
                Locarm.Description = MsgStr(3)
                Exit Sub
            Else
                Locarm.ValueArray(I) = CCC
                Total = Total + CCC
            End If
        End Select
    Next I

    ' Values 2, 3 and 5 total 10 and become 0.2, 0.3 and 0.5. A total of zero or less leaves the
    ' raw values in place.
    If NOF = 1 Then
        If Total > 0.0 Then
            For I = 1 To FoundCol
                Locarm.ValueArray(I) = Locarm.ValueArray(I) / Total
            Next I
        End If
    End If
End Sub

#End Region

    ''' <summary>
    ''' The grid is 8 by 2 in its first two dimensions, but only cells (0..1, 0..1) get item codes
    ''' here. Lists in second-index 1 insert Arm at position 1, shifting the rest by one. Each ReDim
    ''' creates a fresh array, so no two cells share one ItemCodes array.
    ''' </summary>
    Private Sub InitializeTransitionModel(ByRef Container As PriorModule.TableContainer)
        Dim MsgStr0() As Integer
        Container.ResultGrid = New StatisticsModule.TableCell(0 To 7, 0 To 1, 0 To 0, 0 To 0, 0 To 0) {}
        With Container.ResultGrid(0, 0, 0, 0, 0)
            ReDim MsgStr0(0 To 13)
            MsgStr0(0) = VariableCode.Unused
            MsgStr0(1) = VariableCode.Replicate
            MsgStr0(2) = VariableCode.Cell
            MsgStr0(3) = VariableCode.Level
            MsgStr0(4) = VariableCode.Endpoint
            MsgStr0(5) = VariableCode.Outcome

            MsgStr0(6) = VariableCode.Weight
            MsgStr0(7) = VariableCode.Factor

            MsgStr0(8) = VariableCode.Stratum
            MsgStr0(9) = VariableCode.Period
            MsgStr0(10) = VariableCode.Block
            MsgStr0(11) = VariableCode.Site
            MsgStr0(12) = VariableCode.Visit
            MsgStr0(13) = VariableCode.Response
            .ItemCodes = MsgStr0
        End With
        With Container.ResultGrid(1, 0, 0, 0, 0)
            ReDim MsgStr0(0 To 13)
            MsgStr0(0) = VariableCode.Unused
            MsgStr0(1) = VariableCode.Replicate
            MsgStr0(2) = VariableCode.Cell
            MsgStr0(3) = VariableCode.Level
            MsgStr0(4) = VariableCode.Endpoint
            MsgStr0(5) = VariableCode.Outcome

            MsgStr0(6) = VariableCode.Weight
            MsgStr0(7) = VariableCode.Factor

            MsgStr0(8) = VariableCode.Stratum
            MsgStr0(9) = VariableCode.Period
            MsgStr0(10) = VariableCode.Block
            MsgStr0(11) = VariableCode.Site
            MsgStr0(12) = VariableCode.Visit
            MsgStr0(13) = VariableCode.Response
            .ItemCodes = MsgStr0
        End With
        With Container.ResultGrid(0, 1, 0, 0, 0)
            ReDim MsgStr0(0 To 14)
            MsgStr0(0) = VariableCode.Unused
            MsgStr0(1) = VariableCode.Arm
            MsgStr0(2) = VariableCode.Replicate
            MsgStr0(3) = VariableCode.Cell
            MsgStr0(4) = VariableCode.Level
            MsgStr0(5) = VariableCode.Endpoint
            MsgStr0(6) = VariableCode.Outcome

            MsgStr0(7) = VariableCode.Weight
            MsgStr0(8) = VariableCode.Factor

            MsgStr0(9) = VariableCode.Stratum
            MsgStr0(10) = VariableCode.Period
            MsgStr0(11) = VariableCode.Block
            MsgStr0(12) = VariableCode.Site
            MsgStr0(13) = VariableCode.Visit
            MsgStr0(14) = VariableCode.Response
            .ItemCodes = MsgStr0
        End With
        With Container.ResultGrid(1, 1, 0, 0, 0)


            ReDim MsgStr0(0 To 14)
            MsgStr0(0) = VariableCode.Unused
            MsgStr0(1) = VariableCode.Arm
            MsgStr0(2) = VariableCode.Replicate
            MsgStr0(3) = VariableCode.Cell
            MsgStr0(4) = VariableCode.Level
            MsgStr0(5) = VariableCode.Endpoint
            MsgStr0(6) = VariableCode.Outcome

            MsgStr0(7) = VariableCode.Weight
            MsgStr0(8) = VariableCode.Factor

            MsgStr0(9) = VariableCode.Stratum
            MsgStr0(10) = VariableCode.Period
            MsgStr0(11) = VariableCode.Block
            MsgStr0(12) = VariableCode.Site
            MsgStr0(13) = VariableCode.Visit
            MsgStr0(14) = VariableCode.Response
            .ItemCodes = MsgStr0
        End With
    End Sub

#End Region

End Module
