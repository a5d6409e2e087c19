Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Writes the design sample report rows for the chosen design. Only the first entry of
    ''' ixlaw_Industry picks the design, so an empty array throws before anything is written. All
    ''' arguments are ByRef, so WriteSpendingRows can move the row counters seen by the caller.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef ia_RowIncre As Integer, ByRef ia_StartRow As Integer, ByRef ixlaw_Industry As DesignModel.LookType(), ByRef ia_End_Row As Integer, ByRef ia_LastRowMain As Integer, ByRef ia_LastCol As Double, ByRef msheet As String, ByRef oSheet As String, ByRef pSheet As String, ByRef qSheet As String, ByRef rSheet As String, ByRef oComment As Object(), ByRef tKeepFoot As PanelObjects.RulerType(), ByRef cEndFlag As PanelObjects.HeType)
        'Design Sample Report accroding each row increament 
        Dim iPart As Integer
        ' Values outside 1 to 9 match no case and write nothing.
        Select Case ixlaw_Industry(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 write the single section, part 0.
            Case 1
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 2
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 3
                ' This test is made once, before part 1 is written, so a change to ia_LastRowMain
                ' made while writing part 1 does not stop part 2.
                If ia_LastRowMain = 0 Then
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                    ' Part 2 must follow part 1, because any row positions that part 1 updates
                    ' through ByRef are the ones part 2 starts from.
                    iPart = 2
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                Else
                    ' When main rows already exist, only part 1 is written.
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                End If
            Case 4
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 5
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 6
                ' Same two-part rule as design 3.
                If ia_LastRowMain = 0 Then
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                    iPart = 2
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                Else
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                End If
            Case 7
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 8
                iPart = 0
                WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
            Case 9
                ' Same two-part rule as design 3.
                If ia_LastRowMain = 0 Then
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                    iPart = 2
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                Else
                    iPart = 1
                    WriteSpendingRows(iPart, ia_RowIncre, ia_StartRow, ixlaw_Industry, ia_End_Row, ia_LastRowMain, ia_LastCol, msheet, oSheet, pSheet, qSheet, rSheet, oComment, tKeepFoot, cEndFlag)
                End If
        End Select

    End Sub
End Module
