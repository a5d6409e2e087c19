Partial Module BoundaryReport7

#Region "Functions"
    ''' <summary>
    ''' Dispatches on the design code of the first element only, so Qs must hold at least one
    ''' element. Every argument is passed ByRef straight through, so the caller sees any changes
    ''' BuildSpendingTable makes.
    ''' </summary>
    Private Sub DispatchDesignStages(ByRef DT As Integer,
                                     ByRef DB As Integer,
                                     ByRef Qs() As DesignModel.LookType,
                                     ByRef ln As Integer,
                                     ByRef kn As Integer,
                                     ByRef R0 As Double,
                                     ByRef ep1 As String,
                                     ByRef ep2 As String,
                                     ByRef ep3 As String,
                                     ByRef ep4 As String,
                                     ByRef ep5 As String,
                                     ByRef steny() As Object,
                                     ByRef uSensor As PanelObjects.RulerType(),
                                     ByRef he As PanelObjects.HeType
                                     )

        ' Codes outside 1 to 9, including 0, build no table and return without error.
        Select Case Qs(0).GSDesign
            ' Codes 1, 2, 4, 5, 7 and 8 each build stage 0 alone.
            Case 1
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 2
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 3
                ' Stage 2 is built only when kn is 0. kn is tested once, before either call, so a
                ' change the first call makes to it cannot cancel the second.
                If kn = 0 Then
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                    ' Runs after stage 1 and receives any values that call wrote back into the
                    ' shared ByRef arguments.
                    BuildSpendingTable(2, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                Else
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                End If
            Case 4
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 5
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 6
                If kn = 0 Then
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                    BuildSpendingTable(2, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                Else
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                End If
            Case 7
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 8
                BuildSpendingTable(0, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
            Case 9
                If kn = 0 Then
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                    BuildSpendingTable(2, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                Else
                    BuildSpendingTable(1, DT, DB, Qs, ln, kn, R0, ep1, ep2, ep3, ep4, ep5, steny, uSensor, he)
                End If
        End Select
    End Sub
#End Region
End Module
