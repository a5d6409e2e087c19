' Chooses how many times, and in which mode, FillSpendingRows runs for the design type stored in
' the first look record. Cases 1, 2, 4, 5, 7 and 8 make one call with mode 0. Cases 3, 6 and 9
' make a mode 1 call, followed by a mode 2 call only when optionFlag is 0. Every argument this
' routine receives is handed unchanged to each call. Nothing here alters the arguments between
' passes.
Imports System.Math
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports VB = Microsoft.VisualBasic
Partial Module SpendingTableBuilder
    ''' <summary>
    ''' All parameters are ByRef, so any value FillSpendingRows writes back, such as an advanced
    ''' rowIndex, reaches the caller.
    ''' </summary>
    Private Sub RunDesignPasses(ByRef firstIndex As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef colIndex As Integer, ByRef optionFlag As Integer, ByRef value As Double, ByRef len As String, ByRef wid As String, ByRef thk As String, ByRef itm As String, ByRef cNT As String, ByRef ha() As Object, ByRef HE() As PanelObjects.RulerType, ByRef HeType As PanelObjects.HeType)
        Dim passMode As Integer
        ' Only looks(0) decides the branch, so an empty looks array throws here. A GSDesign
        ' outside 1 to 9 matches no case, so no call is made and the arguments stay as they were.
        Select Case looks(0).GSDesign
            Case 1 ''''''''''''''''''''''''''''      '입력형태 1  '''
                passMode = 0     '''''''''''길이(상부,하부)
                ' Mode 0 is the single-pass form. Cases 1, 2, 4, 5, 7 and 8 differ only in their
                ' label and run identical code.
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
            Case 2 ''''''''''''''''''''''''''''''   '입력형태 2     ''''
                passMode = 0     '''''''''''길이(상부,하부)
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
            Case 3 ''''''''''''''''''''''''''''''''   '입력형태 3     ''''
                ' A zero optionFlag selects two passes and any other value selects one. For
                ' example, with GSDesign 3, optionFlag 0 gives calls with mode 1 then mode 2,
                ' while optionFlag 3 gives a single mode 1 call.
                If optionFlag = 0 Then '필요시
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                    passMode = 2     '''''''''''너비
                    ' This runs after the mode 1 call and gets the same variables, so it starts
                    ' from any state that call wrote back.
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                Else
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                End If
            Case 4 ''''''''''''''''''''''''''''''''' 원점간 치수기입((원점에서 직접 치수기입(폐합, 원점밖))''''
                passMode = 0    '''''''''''길이(상부,하부)
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)

            Case 5 ''''''''''''''''''''''''''''''''''''''''' 직접기입(원점밖))''''
                passMode = 0    '''''''''''길이(상부,하부)
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)

            Case 6 ''''''''''''''''(원점직접 치수기입(폐합))''''
                ' Same two-pass rule as case 3: mode 1 always runs, and mode 2 follows only when
                ' optionFlag is 0.
                If optionFlag = 0 Then '필요시
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                    passMode = 2     '''''''''''너비
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                Else
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                End If
            Case 7 ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 사각단면(불연속,원점밖)''''
                passMode = 0     '''''''''''길이(상부,하부)
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)

            Case 8 ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 박판(불연속,원점밖)''''
                passMode = 0     '''''''''''길이(상부,하부)
                Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)

            Case 9 '''''''''''''''''''''''''사각단면(직접,원점밖)''''
                ' Same branching as cases 3 and 6. The mode 1 call comes first in both branches,
                ' so the pass order never changes.
                If optionFlag = 0 Then '필요시
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                    passMode = 2     '''''''''''너비
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                Else
                    passMode = 1     '''''''''''길이
                    Call FillSpendingRows(passMode, firstIndex, rowIndex, looks, colIndex, optionFlag, value, len, wid, thk, itm, cNT, ha, HE, HeType)
                End If
        End Select
    End Sub
End Module
