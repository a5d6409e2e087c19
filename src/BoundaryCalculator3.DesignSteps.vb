Partial Module BoundaryCalculator3

    ''' <summary>
    ''' Picks how many WriteSpentRows passes to run, and with which xj, from the design of the first
    ''' look. GSDesign values outside 1 to 9 write nothing.
    ''' </summary>
    Private Sub ApplyDesignStep(ByRef L As Integer, ByRef K As Integer, ByRef PType As DesignModel.LookType(), ByRef Ns As Integer, ByRef SMax As Integer, ByRef AMax As Double, ByRef PTitle As String, ByRef XTitle As String, ByRef YTitle As String, ByRef XValues As String, ByRef YValues As String, ByRef YVar As Object(), ByRef RulerX As PanelObjects.RulerType(), ByRef IsHe As PanelObjects.HeType)
        'L: scale group
        Dim xj As Integer
        ' Only PType(0) is read, so PType must hold at least one element or this throws. Later
        ' elements never change the choice.
        Select Case PType(0).GSDesign
            Case 1
                '   Incidence Rates for a Single Group
                'X1 values in Group 1, X2 values in Group 2
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 2
                '   Incidence Rates for Two Groups
                'X1 values in Group 1, X2 values in Group 2
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 3
                ' SMax = 0 gives two passes, xj = 1 then xj = 2. Any other SMax gives only the xj
                ' = 1 pass. Cases 6 and 9 follow the same rule.
                If SMax = 0 Then
                    '   Incidence Rates for both Fixed Followup and Fixed Sample Trial
                    'X1 values in Group 1, X2 values in Group 2
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                    ' All arguments are passed ByRef, so this second pass sees whatever the first
                    ' pass left in the titles, value strings, YVar, RulerX and counters. Swapping
                    ' the two calls can change the output.
                    xj = 2
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                Else
                    '   Incidence Rates for both Fixed Followup and Fixed Sample Trial
                    'X1 values in Group 1, X2 values in Group 2
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                End If

            Case 4
                '   Difference between Incidence Rates
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 5
                '   Ratio of Incidence Rates
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 6
                ' Same two-pass rule as case 3.
                If SMax = 0 Then
                    '   Difference between Incidence Rates based on fixed follow-up
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                    xj = 2
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                Else
                    '   Difference between Incidence Rates based on fixed follow-up
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                End If
            Case 7
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 8
                '   One-Group Log-Rank for Comparing Survival Functions
                xj = 0
                WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)
            Case 9
                ' Same two-pass rule as case 3.
                If SMax = 0 Then
                    '   One-Group Log-Rank for Comparing a Survival Function to a Fixed Rate
                    'X1 values in Group 1
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                    xj = 2
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                Else
                    '   One-Group Log-Rank for Comparing Survival Functions
                    'X1 values in Group 1
                    xj = 1
                    WriteSpentRows(xj, L, K, PType, Ns, SMax, AMax, PTitle, XTitle, YTitle, XValues, YValues, YVar, RulerX, IsHe)

                End If
        End Select

    End Sub

End Module
