' Picks which bound kinds of the beta spending table to write for a design and passes each one to
' FillSpendingRows. The design code of the first look chooses the branch. Codes 3, 6 and 9 write
' bound kind 1, then bound kind 2 when tableMode is zero. Codes 1, 2, 4, 5, 7 and 8 write bound
' kind 0. Every argument goes to FillSpendingRows ByRef, so the row counters, row values, rulers
' and report it updates are shared between consecutive calls, and the order of the calls decides
' where rows land.
Partial Module ReportWriter
    ''' <summary>
    ''' This method changes none of its parameters itself and reads only looks(0) and tableMode, so
    ''' any change FillSpendingRows makes to them reaches the caller.
    ''' </summary>
    Private Sub ProcessDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef tableMode As Integer, ByRef alpha As Double, ByRef probFormat As String, ByRef spareFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
            ' Holds the bound kind for the next FillSpendingRows call and is set again before each
            ' call, so no value carries over between branches.
            Dim boundKind As Integer

            ' Only the first look's design code is read, so looks must hold at least one element
            ' or the index throws; a code outside 1 to 9 matches no case and nothing is written.
            Select Case looks(0).GSDesign
                ' Codes 1 and 2 behave the same way, each writing one block with bound kind 0.
                Case 1
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 2
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 3
                    ' Both kinds are written only when tableMode is exactly zero. Any other value
                    ' writes boundKind 1 alone.
                    If tableMode = 0 Then
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        ' boundKind 2 is written after boundKind 1 and gets the same ByRef row counters,
                        ' so it starts from whatever row values the boundKind 1 call left.
                        boundKind = 2
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If
                Case 4
                    ' Designs other than 3, 6 and 9 always use boundKind 0, whatever tableMode is.
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 5
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 6
                    ' Same as design 3: with tableMode 0, kind 1 then kind 2 are written back to
                    ' back; otherwise only kind 1 is written.
                    If tableMode = 0 Then
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        boundKind = 2
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If
                ' Codes 7 and 8 also write a single block with bound kind 0.
                Case 7
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 8
                    boundKind = 0
                    FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 9
                    ' Design 9 repeats the choice made for designs 3 and 6; for example, tableMode
                    ' 0 gives two FillSpendingRows calls and tableMode 1 gives one.
                    If tableMode = 0 Then
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        boundKind = 2
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        boundKind = 1
                        FillSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, alpha, probFormat, spareFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If
            End Select
    End Sub
End Module
