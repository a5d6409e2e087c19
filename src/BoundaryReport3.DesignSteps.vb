Partial Module BoundaryReport3

        Private Sub ApplyDesignSteps(ByRef a As Integer, ByRef b As Integer, ByRef d() As DesignModel.LookType, ByRef e As Integer, ByRef f As Integer _
                                                         , ByRef g As Double, ByRef h As String, ByRef i As String, ByRef j As String, ByRef k As String, ByRef m As String _
                                                         , ByRef n() As Object, ByRef o() As PanelObjects.RulerType, ByRef r As PanelObjects.HeType)
            ' relation with design
            Dim ss As Integer
            ' Only the first look's GSDesign picks the passes, and a GSDesign value not listed
            ' below builds no spending rows at all.
            Select Case d(0).GSDesign
                Case 1
                    ss = 0
                    Call BuildSpentRows(ss, a, b, d, e, f, g, h, i, j, k, m, n, o, r)
                Case 2, 4, 5, 7, 8
                    ss = 0
                    Call BuildSpentRows(ss, a, b, d, e, f, g, h, i, j, k, m, n, o, r)
                Case 3, 6, 9
                    ' With f at zero, rows are built twice, pass 1 before pass 2; any other f
                    ' builds pass 1 only.
                    If f = 0 Then
                        ss = 1
                        Call BuildSpentRows(ss, a, b, d, e, f, g, h, i, j, k, m, n, o, r)
                        ss = 2
                        Call BuildSpentRows(ss, a, b, d, e, f, g, h, i, j, k, m, n, o, r)
                    Else
                        ss = 1
                        Call BuildSpentRows(ss, a, b, d, e, f, g, h, i, j, k, m, n, o, r)
                    End If
            End Select
        End Sub
End Module
