' Prepares per-stage inputs for a group sequential look design. ComputeInterimValues reads one
' stage column of a table and derives two group event counts according to the mode in
' settings.VW1. ComputeStageInformation scales the full sample sizes by each stage's information
' proportion and gets information from ComputeInverseInformation. The Copy routines clone an array
' of looks; all but CopyLookTypes also make each copy one-sided, divide its level by the divisor,
' and replace its BE spending function with BH, BFE or BFH.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module GroupSequentialReport3

    Private Sub ComputeInterimValues(ByRef resultCode As Integer, ByRef errorCode As Integer, ByRef stageIndex As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef row1Value As Double, ByRef row2Value As Double, ByRef unusedValue1 As Double, ByRef unusedValue2 As Double, ByRef row3Value As Double, ByRef row4Value As Double, ByRef events1 As Double, ByRef events2 As Double, ByRef inputTable(,) As Double, ByRef complement As Double, ByRef settings As PanelObjects.SettingsSetQ)
        ' Both codes are zeroed and nothing below sets them again, so this routine always reports
        ' zero.
        resultCode = 0 : errorCode = 0
        row1Value = inputTable(1, stageIndex) : row2Value = inputTable(2, stageIndex) : row3Value = inputTable(3, stageIndex) : row4Value = inputTable(4, stageIndex)
        Select Case settings.VW1
            Case 0 'exact number of events
                ' Rows 5 and 6 of the stage column feed the event counts. The first count is
                ' floored at 1 in every mode, and the second is floored after the Select.
                events1 = MathHelper.AbsValue(inputTable(5, stageIndex))
                If events1 < 1.0# Then events1 = 1.0#
                events2 = MathHelper.AbsValue(inputTable(6, stageIndex))
            Case 1 'proportion
                events1 = MathHelper.AbsValue(inputTable(5, stageIndex))
                If events1 < 1.0# Then events1 = 1.0#
                ' Row 6 is read as a fraction of the first count, e.g. 50 events times 0.6 gives
                ' 30.
                events2 = Math.Abs(MathHelper.AbsValue(events1 * inputTable(6, stageIndex)))
            Case 2 'hazard ratio
                If settings.SolveFor = 4 Then
                    ' Row 6 is read as a percentage of the total in row 5, e.g. 200 at 40 gives 80
                    ' here and 200 - 80 = 120 below.
                    events1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(inputTable(5, stageIndex)) * inputTable(6, stageIndex) / 100))
                    If events1 < 1.0# Then events1 = 1.0#
                    events2 = Math.Abs(inputTable(5, stageIndex) - events1)
                Else
                    events1 = MathHelper.AbsValue(inputTable(5, stageIndex))
                    If events1 < 1.0# Then events1 = 1.0#
                    ' Row 5 is the first group's count and row 6 its percentage of the total, e.g.
                    ' 80 / 0.40 - 80 = 120.
                    events2 = Math.Abs(MathHelper.AbsValue(events1 / (inputTable(6, stageIndex) / 100)) - events1)
                End If
        End Select
        If events2 < 1.0# Then events2 = 1.0#
        complement = 1.0# - row4Value
        ' Both bounds start at the same large negative value that ComputeInverseInformation
        ' returns on failure.
        lowerBound = -1.7E+308 : upperBound = -1.7E+308
    End Sub

    Private Sub ComputeStageInformation(ByRef look As DesignModel.LookType, ByRef eventType As Integer)
        ReDim look.InfoVal(look.NumStages), look.InfoMaxVal(look.NumStages)
        For stage As Integer = 1 To look.NumStages
            ' Stage sizes come from index 0, which holds the full sizes, scaled by the stage's
            ' information proportion.
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' Full sizes are passed, so this is the maximum information, and the stage value below
            ' is its proportion.
            look.InfoMaxVal(stage) = ComputeInverseInformation(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), eventType)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
        Next
        ' Index 0 takes the last stage's maximum, so it must be read only after the loop has run.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    Private Sub CopyLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone, DesignModel.LookType)
        Next
    End Sub

    Private Sub CopyOneSidedLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone, DesignModel.LookType)
            target(i).Sides = 1.0#
            ' With a divisor of 2, a level of 0.05 becomes 0.025 for each side.
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CopyAlphaSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        'This copies the spending functions
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone, DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
            ' BE is replaced with a clone of BH, so later changes to BE leave BH unchanged.
            target(i).BE = CType(target(i).BH.Clone, DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyBetaSpendingFullEfficacy(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        'This copies the spending functions
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone, DesignModel.LookType)
            target(i).Sides = 1.0#
            ' TestAlpha is loaded from TestBeta, so the beta level sits where these one-sided
            ' looks keep their level.
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFE.Clone, DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyBetaSpendingHarm(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        'This copies the spending functions
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone, DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFH.Clone, DesignModel.SpendingFnType)
        Next
    End Sub


    Private Function ComputeInverseInformation(ByVal variance1 As Double, ByVal variance2 As Double, ByVal size1 As Double, ByVal size2 As Double, ByVal eventType As Integer) As Double
        Dim total As Double
        ' Both sizes must be positive; otherwise total stays zero and the function returns the
        ' sentinel.
        If size1 > 0.0# And size2 > 0.0# Then
            ' E.g. 4/100 + 4/100 = 0.08, whose inverse is 12.5.
            total = variance1 / size1 + variance2 / size2
        Else
            total = 0.0#
        End If
        If total > 0.0# Then
            ComputeInverseInformation = 1.0# / total
        Else
            ComputeInverseInformation = -1.7E+308
        End If
    End Function
End Module
