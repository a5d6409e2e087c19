Partial Module BoundaryReportModule

    ''' <summary>
    ''' Picks which report-row variants to fill from the first look's design type. Every argument is
    ''' passed through unchanged to FillSpendingRows, which receives the same variables on each
    ''' call.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef TheProcess As Integer, _
                                 ByRef theItem As Integer, _
                                 ByRef LoadView() As DesignModel.LookType, _
                                 ByRef LoadNO As Integer, _
                                 ByRef LCOMB As Integer, _
                                 ByRef ALPHA As Double, _
                                 ByRef Gamma_c As String, _
                                 ByRef ColFyLim As String, _
                                 ByRef ColFcLim As String, _
                                 ByRef BearingLimitState_DESIGN_CAPACITY As String, _
                                 ByRef strTemp As String, _
                                 ByRef ArrayForProcess() As Object, _
                                 ByRef RulerType() As PanelObjects.RulerType, _
                                 ByRef HeaderType As PanelObjects.HeType)


        ' Only the first look's design type picks the branch, so later looks are assumed to share
        ' it. An empty LoadView array fails here. A type outside 1 to 9 matches no case and fills
        ' nothing, with no error raised.
        Select Case LoadView(0).GSDesign
            Case 1


                ' Types 1, 2, 4, 5, 7 and 8 always fill the single default variant 0, whatever the
                ' combination flag holds.
                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, ALPHA, Gamma_c, ColFyLim, ColFcLim, _
                BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)


            Case 2


                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, ALPHA, Gamma_c, ColFyLim, ColFcLim, _
                BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)


            Case 3


                ' With the combination flag at zero, types 3, 6 and 9 fill variant 1 and then
                ' variant 2, in that order. Any non-zero flag, including negative values, fills
                ' only variant 1. These three cases are identical, so a change to one should be
                ' made to all.
                If LCOMB = 0 Then
                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)
                    FillSpendingRows(2, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)
                Else
                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)
                End If


            Case 4


                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

            Case 5


                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

            Case 6

                If LCOMB = 0 Then

                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)
                    FillSpendingRows(2, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

                Else

                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

                End If

            Case 7


                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

            Case 8


                FillSpendingRows(0, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

            Case 9

                If LCOMB = 0 Then
                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

                    FillSpendingRows(2, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)
                Else

                    FillSpendingRows(1, TheProcess, theItem, LoadView, LoadNO, LCOMB, _
                    ALPHA, Gamma_c, ColFyLim, ColFcLim, BearingLimitState_DESIGN_CAPACITY, strTemp, ArrayForProcess, RulerType, HeaderType)

                End If

        End Select
    End Sub


End Module
