' Passes report filling to FillSpendingRows according to the design type of the first look. Every
' argument goes through by reference, so the callee's changes to counts, error code, row values,
' rulers and report reach this method's caller. Types 3, 6 and 9 get a call with 1 and, when
' errorCode is 0 on entry, a second call with 2. Types 1, 2, 4, 5, 7 and 8 get one call with 0.
Partial Module BoundaryReportModule

    ''' <summary>
    ''' Nothing is returned; results come back only through the ByRef parameters, which are handed
    ''' on as they are. The only values read here are looks(0).GSDesign and, in three cases,
    ''' errorCode.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, _
                                 ByRef lookCount As Integer, _
                                 ByRef looks() As DesignModel.LookType, _
                                 ByRef rowCount As Integer, _
                                 ByRef errorCode As Integer, _
                                 ByRef ALPHA As Double, _
                                 ByRef spentFormat As String, _
                                 ByRef otherFormat As String, _
                                 ByRef infoFormat As String, _
                                 ByRef levelFormat As String, _
                                 ByRef percentFormat As String, _
                                 ByRef rowValues() As Object, _
                                 ByRef rulers() As PanelObjects.RulerType, _
                                 ByRef report As PanelObjects.HeType)


        ' Only the first look's design type picks the branch, so later looks are assumed to share
        ' it. An empty looks array fails here. A type outside 1 to 9 matches no case and fills
        ' nothing, with no error raised.
        Select Case looks(0).GSDesign
            ' Types 1 and 2 make the same call with 0 as the first argument, so as written they
            ' give the same result.
            Case 1


                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, ALPHA, spentFormat, otherFormat, infoFormat, _
                levelFormat, percentFormat, rowValues, rulers, report)


            Case 2


                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, ALPHA, spentFormat, otherFormat, infoFormat, _
                levelFormat, percentFormat, rowValues, rulers, report)


            Case 3


                ' errorCode is tested only once, on entry to this case; a nonzero value set by the
                ' first call below does not stop the second call.
                If errorCode = 0 Then
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    ' Runs after the call with 1 and gets the same ByRef variables, so it starts
                    ' from whatever rowCount, lookIndex and errorCode that call left behind.
                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' With a nonzero errorCode on entry, only the call with 1 is made and nothing
                    ' is filled with 2.
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If


            Case 4


                ' Types 4 and 5 repeat the single call with 0 made for types 1 and 2.
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, _
                ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 5


                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, _
                ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 6

                ' Same two-step pattern as type 3: both calls when errorCode starts at 0,
                ' otherwise only the call with 1.
                If errorCode = 0 Then

                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                Else

                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                End If

            Case 7


                ' Types 7 and 8 also make the single call with 0.
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, _
                ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 8


                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, _
                ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 9

                ' Type 9 follows the type 3 and type 6 pattern, with the errorCode test again made
                ' once before both calls.
                If errorCode = 0 Then
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else

                    ' As the last case, this leaves any other design value with no call at all,
                    ' and every ByRef argument keeps the value it came in with.
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, _
                    ALPHA, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                End If

        End Select
    End Sub


End Module
