' Picks which FillSpendingRows passes to run from the design code in the first look entry, passing
' a row selector kk and every other argument through unchanged.
Partial Module BoundaryTableWriter
    ''' <summary>
    ''' Only the design code and sq are read here, and no argument is changed before being
    ''' forwarded.
    ''' </summary>
    Private Sub DispatchDesignCases(ByRef ff As Integer, ByRef bb As Integer, ByRef si() As DesignModel.LookType, ByRef ll As Integer, ByRef sq As Integer, ByRef dir As Double, ByRef s0 As String, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String, ByRef ss() As Object, ByRef rr() As PanelObjects.RulerType, ByRef re As PanelObjects.HeType)
        Dim kk As Integer
        ' Only si(0) decides the branch, so later entries of si never affect it. There is no Case
        ' Else, so a design value outside 1 to 9 makes no FillSpendingRows call at all.
        Select Case si(0).GSDesign
            Case 1
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
            Case 2
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
            Case 3
                ' An sq of zero runs two passes in order, kk = 1 and then kk = 2. Any other sq
                ' runs only the kk = 1 pass. For example, GSDesign 3 with sq = 0 makes two calls,
                ' and with sq = 4 makes one.
                If sq = 0 Then
                    '1-Row
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                    '2-Row
                    kk = 2
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                Else
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                End If
            Case 4
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)

            Case 5
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
            Case 6
                ' This is the same two-pass-or-one split on sq as design 3.
                If sq = 0 Then
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                    kk = 2
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                Else
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                End If
            Case 7
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)

            Case 8
                kk = 0
                FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)

            Case 9
                ' This is the same split as designs 3 and 6, with kk = 1 always run first.
                If sq = 0 Then
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                    kk = 2
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)
                Else
                    kk = 1
                    FillSpendingRows(kk, ff, bb, si, ll, sq, dir, s0, s1, s2, s3, s4, ss, rr, re)

                End If
        End Select
    End Sub
End Module
