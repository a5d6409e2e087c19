' Reads one prior's settings from the form's panel rows into this structure, and builds display
' strings from the structure's symbols, flags and averages. LoadFromPanelRow reads the
' distribution code and the point count. It then calls an Init or Set routine that fills a layout
' whose Points map parameter positions to panel rows. It parses each mapped row's first Values2
' entry into PriorParmsDbl from index 1 up, and the distribution code it stores changes which text
' DescribePrior builds. DescribeParm relies only on numbered fields that are set outside this
' file.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module PriorModule

    Partial Structure BAPSubType

        '***********************************************
        '       Declare Structures used in PriorType 0
        '***********************************************

        'table properties

        'generalized beta

        'generalized gamma

        'inverse gamma

        'log normal

        'log T

        'logistic

        'normal

        'student t

        'triangle

        'uniform

        'weibull

        'customs

        ''' <summary>
        ''' Because this is a Structure, the routine changes the instance it is called on, so
        ''' calling it on a copy loses every field it sets. StartRow is the panel row holding the
        ''' distribution code, EndRow is the row holding the point count, and PanelObj holds every row of the
        ''' form.
        ''' </summary>
        Sub LoadFromPanelRow(ByVal StartRow As Integer, ByVal EndRow As Integer, ByVal PanelObj() As PanelObjects.PanelObjType)

            '       StartRow - integer of prior location (PriorTop)
            '       EndRow   - integer of last parameter (PriorBase)
            '       PanelObj - array of data from entire form

            'actual program variables 
            Dim parseError As Integer
            Dim I As Integer

            ' CInt converts the count cell directly, so a cell that cannot convert raises an
            ' exception here instead of setting ErrFlag the way the parameter rows below do.
            NumPoints = CInt(PanelObj(EndRow).Values2(0))

            ' PriorDistType is kept on the structure after the Sub returns. DescribePrior later
            ' reads it to choose between its short and long text for PriorType 0 and 1.
            PriorDistType = CInt(PanelObj(StartRow).Values2(0))
            ' Xstart is assigned before any Init or Set call below, so any of them that reads
            ' Xstart sees this prior's top row rather than a value left from an earlier load.
            Xstart = StartRow

            ' A code outside 0 to 12 matches no case, so NPriorParms, PriorParmsDbl and ColName
            ' keep whatever they held before this call.
            Select Case PriorDistType
                Case 0 'none
                    SetNoneParameters(0)
                    ' With no distribution there are no bound values, so the parameter count is
                    ' just the layout's own point count.
                    NPriorParms = XNone.PointCount
                    ' ReDim gives indices 0 to PointCount and clears old contents. The loops fill
                    ' only 1 and up, so index 0 of PriorParmsDbl stays 0 in every case.
                    ReDim PriorParmsDbl(XNone.PointCount)
                    For I = 1 To XNone.PointCount
                        ' A nonzero parseError marks a row that failed to parse. The loop keeps
                        ' going, and this routine never clears ErrFlag or ErrMsg, so one bad row
                        ' leaves the flag set for the caller.
                        MathHelper.TryParseNumber(PanelObj(XNone.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                        If parseError <> 0 Then
                            ErrFlag = 16
                            ErrMsg = StringTable.GetResourceString(1432819)
                        End If
                    Next I
                Case 1 'beta
                    ' InitBeta and InitMinMax must both run first, because the loop reads
                    ' XBeta.Points and XMinMax.Points, which only these calls lay out here.
                    InitBeta(0)
                    InitMinMax(0)
                    ' The two extra slots hold the lower and upper limits read from the MinMax
                    ' rows. For example, if XBeta.PointCount is 2, then NPriorParms is 4.
                    NPriorParms = XBeta.PointCount + 2 'generalized beta
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XBeta.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XBeta.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1432896)
                            End If
                        Else
                            ' Past the beta points, the index shifts onto the MinMax layout. With
                            ' PointCount 2, I = 3 reads XMinMax.Points(1) and I = 4 reads
                            ' XMinMax.Points(2), and both are parsed and error-checked like the
                            ' shape rows.
                            MathHelper.TryParseNumber(PanelObj(XMinMax.Points(I - XBeta.PointCount)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1432896)
                            End If
                        End If
                    Next I
                Case 2 'gamma
                    InitGamma(0)
                    ' InitBoundaries and LoadBoundaries must run in this order before the next
                    ' lines. NumBoundary sizes the array, and Boundary supplies the tail values.
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    ' Here the tail length comes from NumBoundary rather than a fixed 2. If
                    ' XGamma.PointCount is 2 and NumBoundary is 2, the array holds four
                    ' parameters.
                    NPriorParms = XGamma.PointCount + NumBoundary 'generalized gamma
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XGamma.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XGamma.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1432979)
                            End If
                        Else
                            ' Tail values are copied from Boundary without parsing, so they never
                            ' set ErrFlag here. With PointCount 2, I = 3 takes Boundary(1) and I =
                            ' 4 takes Boundary(2).
                            PriorParmsDbl(I) = Boundary(I - XGamma.PointCount)
                        End If
                    Next I
                Case 3 'inverse gamma
                    ' Same layout as gamma: the distribution's own points first, then NumBoundary
                    ' values copied from Boundary, with a failure message specific to this
                    ' distribution.
                    InitInverseGamma(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XInvGamma.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XInvGamma.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XInvGamma.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433064)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XInvGamma.PointCount)
                        End If
                    Next I
                Case 4 'logistic
                    ' Logistic follows the gamma pattern, so boundary setup has to come before
                    ' NumBoundary is read on the line below.
                    InitLogistic(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XLogistic.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XLogistic.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XLogistic.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433167)
                            End If
                        Else

                            ' Boundary is indexed from 1, matching the point index minus the
                            ' logistic point count.
                            PriorParmsDbl(I) = Boundary(I - XLogistic.PointCount)
                        End If
                    Next I
                Case 5 'lognormal
                    ' Lognormal uses the same points-then-boundaries layout. Only its layout
                    ' object and error message differ from the cases around it.
                    InitLogNormal(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XLogNorm.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XLogNorm.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XLogNorm.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433258)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XLogNorm.PointCount)
                        End If
                    Next I
                Case 6 'logt
                    ' Log T follows the same boundary-tailed layout as gamma.
                    InitLogT(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XLogT.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XLogT.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XLogT.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433351)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XLogT.PointCount)
                        End If
                    Next I
                Case 7 'normal
                    ' Normal follows the same pattern, with its own points followed by the loaded
                    ' boundary values.
                    InitNormal(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XNormal.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XNormal.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XNormal.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433436)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XNormal.PointCount)
                        End If
                    Next I
                Case 8 'student_t
                    ' Student t is handled like normal. Its degrees of freedom, if any, would be
                    ' among the XStudentT points, since only those rows are parsed.
                    InitStudentT(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XStudentT.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XStudentT.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XStudentT.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433523)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XStudentT.PointCount)
                        End If
                    Next I
                Case 9 'triangle
                    ' Triangle, like beta and uniform, uses two MinMax rows for its tail, which
                    ' are parsed from the panel rather than taken from Boundary.
                    InitTriangle(0)
                    InitMinMax(0)
                    NPriorParms = XTriangle.PointCount + 2
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XTriangle.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XTriangle.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433626)
                            End If
                        Else
                            MathHelper.TryParseNumber(PanelObj(XMinMax.Points(I - XTriangle.PointCount)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433626)
                            End If
                        End If
                    Next I

                Case 10 'Uniform
                    ' Uniform repeats the beta and triangle layout, its own points followed by two
                    ' parsed MinMax rows.
                    InitUniform(0)
                    InitMinMax(0)
                    NPriorParms = XUniform.PointCount + 2
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XUniform.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XUniform.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433717)
                            End If
                        Else
                            MathHelper.TryParseNumber(PanelObj(XMinMax.Points(I - XUniform.PointCount)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433717)
                            End If
                        End If
                    Next I

                Case 11 'weibull
                    ' Weibull is laid out through SetWeibullParameters rather than an Init
                    ' routine, then follows the gamma pattern with a NumBoundary tail.
                    SetWeibullParameters(0)
                    InitBoundaries(0)
                    LoadBoundaries(PanelObj)
                    NPriorParms = XWeibull.PointCount + NumBoundary
                    ReDim PriorParmsDbl(NPriorParms)
                    For I = 1 To NPriorParms
                        If I <= XWeibull.PointCount Then
                            MathHelper.TryParseNumber(PanelObj(XWeibull.Points(I)).Values2(0), PriorParmsDbl(I), parseError)
                            If parseError <> 0 Then
                                ErrFlag = 16
                                ErrMsg = StringTable.GetResourceString(1433806)
                            End If
                        Else
                            PriorParmsDbl(I) = Boundary(I - XWeibull.PointCount)
                        End If
                    Next I
                Case 12 'custom
                    ' In the custom case the rows are kept as text. NPriorParms counts column
                    ' names, PriorParmsDbl is not resized, and nothing is parsed, so ErrFlag is
                    ' never set.
                    SetCustomParameters(0)
                    NPriorParms = XCustom1.PointCount
                    ReDim ColName(XCustom1.PointCount)
                    For I = 1 To XCustom1.PointCount
                        ' CStr stores each mapped row's first value as a name, so ColName, like
                        ' PriorParmsDbl, is filled from index 1.
                        ColName(I) = CStr(PanelObj(XCustom1.Points(I)).Values2(0))
                    Next I
            End Select

        End Sub

        '*************************************************
        '       Text Functions
        '*************************************************

        Function DescribePrior() As String
            ' Starting from an empty string means any PriorType other than 0 or 1 returns "".
            DescribePrior = ""
            ' This switch is on PriorType, not PriorDistType. PriorType 0 uses the unnumbered
            ' Symbol, flag, value and average, and PriorType 1 uses the set ending in 1.
            Select Case PriorType
                Case 0
                    ' Only a flag equal to exactly 1 selects the fixed-value form. Any other flag
                    ' value falls through to the average-based text.
                    If CustomPowerParmFlag = 1 Then
                        ' The fixed-value form joins the symbol, one resource fragment and the
                        ' custom value's ToString, which has no format argument.
                        DescribePrior = Symbol & StringTable.GetResourceString(248742) & CustomPowerParmValue.ToString
                    Else
                        ' Code 0 is the none case from LoadFromPanelRow. It gets the short form,
                        ' with the symbol, one fragment and the formatted average.
                        If PriorDistType = 0 Then
                            DescribePrior = Symbol & StringTable.GetResourceString(248742) & AverageFormatted
                        Else
                            ' Every other distribution code gets the long form, which places the
                            ' symbol twice around two fragments before the formatted average.
                            DescribePrior = Symbol & StringTable.GetResourceString(1433895) & Symbol & StringTable.GetResourceString(1433906) & AverageFormatted
                        End If
                    End If
                Case 1
                    If CustomPowerParmFlag1 = 1 Then
                        DescribePrior = Symbol1 & StringTable.GetResourceString(248742) & CustomPowerParmValue1.ToString
                    Else
                        ' This reads the same PriorDistType as the PriorType 0 branch, so calling
                        ' this before LoadFromPanelRow uses whatever code the structure already
                        ' held, which is 0 for a fresh instance.
                        If PriorDistType = 0 Then
                            DescribePrior = Symbol1 & StringTable.GetResourceString(248742) & AverageFormatted1
                        Else
                            DescribePrior = Symbol1 & StringTable.GetResourceString(1433895) & Symbol1 & StringTable.GetResourceString(1433906) & AverageFormatted1
                        End If
                    End If
            End Select
        End Function

        ''' <summary>
        ''' parmIndex runs from 1 to 6 and picks the matching numbered Symbol, flag, value and average.
        ''' Any other index returns an empty string. Unlike DescribePrior, there is no short form
        ''' for PriorDistType 0, so a non-flagged parameter always gets the long averaging form.
        ''' </summary>
        Function DescribeParm(ByVal parmIndex As Integer) As String
            ' An empty default covers any parmIndex the six cases do not match.
            DescribeParm = ""
            Select Case parmIndex
                Case 1
                    ' As in DescribePrior, only a flag of exactly 1 takes the fixed-value text.
                    ' The fragments used in each branch are the same ones DescribePrior uses.
                    If CustomPowerParmFlag1 = 1 Then
                        DescribeParm = Symbol1 & StringTable.GetResourceString(248742) & CustomPowerParmValue1.ToString
                    Else
                        DescribeParm = Symbol1 & StringTable.GetResourceString(1433895) & Symbol1 & StringTable.GetResourceString(1433906) & AverageFormatted1
                    End If
                Case 2
                    ' Each case from here on repeats the first one with its own numbered fields,
                    ' so a change to the text layout has to be made in all six cases.
                    If CustomPowerParmFlag2 = 1 Then
                        DescribeParm = Symbol2 & StringTable.GetResourceString(248742) & CustomPowerParmValue2.ToString
                    Else
                        DescribeParm = Symbol2 & StringTable.GetResourceString(1433895) & Symbol2 & StringTable.GetResourceString(1433906) & AverageFormatted2
                    End If
                Case 3
                    If CustomPowerParmFlag3 = 1 Then
                        DescribeParm = Symbol3 & StringTable.GetResourceString(248742) & CustomPowerParmValue3.ToString
                    Else
                        DescribeParm = Symbol3 & StringTable.GetResourceString(1433895) & Symbol3 & StringTable.GetResourceString(1433906) & AverageFormatted3
                    End If
                Case 4
                    If CustomPowerParmFlag4 = 1 Then
                        DescribeParm = Symbol4 & StringTable.GetResourceString(248742) & CustomPowerParmValue4.ToString
                    Else
                        DescribeParm = Symbol4 & StringTable.GetResourceString(1433895) & Symbol4 & StringTable.GetResourceString(1433906) & AverageFormatted4
                    End If
                Case 5
                    If CustomPowerParmFlag5 = 1 Then
                        DescribeParm = Symbol5 & StringTable.GetResourceString(248742) & CustomPowerParmValue5.ToString
                    Else
                        DescribeParm = Symbol5 & StringTable.GetResourceString(1433895) & Symbol5 & StringTable.GetResourceString(1433906) & AverageFormatted5
                    End If
                Case 6
                    ' The sixth set is the last one handled. A seventh parameter would need its
                    ' own case added, since indices above 6 fall through to the empty default.
                    If CustomPowerParmFlag6 = 1 Then
                        DescribeParm = Symbol6 & StringTable.GetResourceString(248742) & CustomPowerParmValue6.ToString
                    Else
                        DescribeParm = Symbol6 & StringTable.GetResourceString(1433895) & Symbol6 & StringTable.GetResourceString(1433906) & AverageFormatted6
                    End If
            End Select
        End Function


    End Structure

End Module
