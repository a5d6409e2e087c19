' Builds the prior-distribution state held in BAPSubType from values read off a panel of
' PanelObjType entries. SetConstantPrior takes the PriorType 0 path: it reads one custom power
' value, loads a range of panel rows and then builds the distribution. The ApplyPriorParms
' overloads take the PriorType 1 path for two, three or four parameters. Each overload reads one
' custom power value per parameter, then a probability column and one value column per parameter
' through ReadVariable. It then checks that all columns have the same length, normalizes the
' probabilities and checks every value against its bound type. Each method reports failure by
' setting ErrFlag and ErrMsg and returning early, so a nonzero ErrFlag after a call marks a failed
' setup.
Imports System.Math
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports Nevron.Chart.WinForm.Controls
Imports Nevron.Chart.WinForm
Imports Pass2023
Partial Module PriorModule
    <Serializable()>
    Partial Structure BAPSubType
        Dim Width0 As Integer
        Dim Xstart As Integer
        Dim NumPoints As Integer
        Dim UsePoints As Integer
        Dim HeaderCode() As String
        Dim HeaderCodes() As String
        Dim HeaderCodesAll As String
        Dim XBoundaries As BAPDetailType
        Dim XMinMax As BAPDetailType
        Dim XNone As BAPDetailType
        Dim XBeta As BAPDetailType
        Dim XGamma As BAPDetailType
        Dim XInvGamma As BAPDetailType
        Dim XLogNorm As BAPDetailType
        Dim XLogT As BAPDetailType
        Dim XLogistic As BAPDetailType
        Dim XNormal As BAPDetailType
        Dim XStudentT As BAPDetailType
        Dim XTriangle As BAPDetailType
        Dim XUniform As BAPDetailType
        Dim XWeibull As BAPDetailType
        Dim XCustom1 As BAPDetailType
        ''' <summary>
        ''' ErrMsg and ErrFlag carry errors out of the methods below. A nonzero ErrFlag, whether set
        ''' directly or written back by ReadParmValue or CheckParmBound, makes the method return at
        ''' once, and ErrMsg holds the matching text.
        ''' </summary>
        Public ErrMsg As String
        Public ErrFlag As Integer
        Public NumBoundary As Integer
        Public Boundary() As Double
        ''' <summary>
        ''' Filled by ReadVariable with one entry per column: index 0 for the probability column,
        ''' and 1 to NPriorParms for the parameter columns. Each ApplyPriorParms call re-dimensions
        ''' it without Preserve, so entries from an earlier call are lost.
        ''' </summary>
        Public PriorParmListofValues() As String
        ''' <summary>
        ''' ParmBndType is the bound type used by SetConstantPrior. ParmBndType1 to ParmBndType4
        ''' hold one bound type per parameter for the ApplyPriorParms overloads and are what
        ''' CheckParmBound receives.
        ''' </summary>
        Public ParmBndType As Integer
        Public ParmBndType1 As Integer
        Public ParmBndType2 As Integer
        Public ParmBndType3 As Integer
        Public ParmBndType4 As Integer
        Public ParmBndType5 As Integer
        Public ParmBndType6 As Integer
        Public PriorDistLowers() As Double
        Public PriorDistUppers() As Double
        Public MinXAllowed As Double
        Public MaxXAllowed As Double
        ''' <summary>
        ''' Symbol is set by SetConstantPrior, and Symbol1 to Symbol4 take the PriorSym arguments of
        ''' the ApplyPriorParms overloads in parameter order.
        ''' </summary>
        Public Symbol As String
        Public Symbol1 As String
        Public Symbol2 As String
        Public Symbol3 As String
        Public Symbol4 As String
        Public Symbol5 As String
        Public Symbol6 As String


        ''' <summary>
        ''' Sets up a constant prior (PriorType 0). The symbol and bound type are stored first,
        ''' because BuildPriorDistribution is handed ParmBndType at the end.
        ''' </summary>
        Public Sub SetConstantPrior(ByVal PriorSym As String,
                    ByVal CustPowerRow As Integer, ByVal StartRow As Integer,
                    ByVal EndRow As Integer, ByVal BndType As Integer,
                    ByRef PanelObj() As PanelObjects.PanelObjType,
                    ByRef PanelRefA As PanelFrm)

            PriorType = 0
            Symbol = PriorSym
            ParmBndType = BndType
            ' The custom power value is read with 0 as its second argument, the same value the
            ' overloads pass as noBoundCheck. A failure here returns before rows StartRow to
            ' EndRow are loaded or the distribution is built.
            Call ReadParmValue(CustPowerRow, 0, PanelObj, CustomPowerParmFlag, CustomPowerParmValue, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            Call LoadFromPanelRow(StartRow, EndRow, PanelObj)
            Call BuildPriorDistribution(PanelRefA, ParmBndType)

        End Sub

        ''' <summary>
        ''' Two-parameter prior (PriorType 1). ProbCol names the probability column, and
        ''' ValCol1 and ValCol2 name the two parameter columns, in that order.
        ''' </summary>
        Public Sub ApplyPriorParms(ByVal ProbCol As Integer,
                    ByVal ValCol1 As Integer, ByVal ValCol2 As Integer,
                    ByVal PriorSym1 As String, ByVal PriorSym2 As String,
                    ByVal BndType1 As Integer, ByVal BndType2 As Integer,
                    ByVal CustPowerRow1 As Integer, ByVal CustPowerRow2 As Integer,
                    ByRef PanelObj() As PanelObjects.PanelObjType,
                    ByRef PanelRefA As PanelFrm)

            ' These fields are assigned before any input is read, so an early exit further down
            ' still leaves PriorType, NPriorParms, the symbols and the bound types changed.
            PriorType = 1
            NPriorParms = 2

            Symbol1 = PriorSym1
            Symbol2 = PriorSym2

            ParmBndType1 = BndType1
            ParmBndType2 = BndType2

            Dim Probs() As Double
            Dim Vals1() As Double
            Dim Vals2() As Double
            Dim PrN As Integer
            Dim PrN1 As Integer
            Dim PrN2 As Integer

            ' noBoundCheck is reset before each call so a value left in it by one call is never passed
            ' into the next.
            Dim noBoundCheck As Integer = 0
            ' Each parameter has its own panel row for its custom power value, read into the
            ' matching flag and value field pair. The first failure stops the method before any
            ' column is read.
            Call ReadParmValue(CustPowerRow1, noBoundCheck, PanelObj, CustomPowerParmFlag1, CustomPowerParmValue1, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow2, noBoundCheck, PanelObj, CustomPowerParmFlag2, CustomPowerParmValue2, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub

            PriorDistName = StringTable.GetResourceString(1423268)
            UsePoints = 0
            ' ColName has NPriorParms + 1 slots. Slot 0 takes the name stored in Values2(0) of the
            ' ProbCol panel object, and slots 1 and 2 take those of the two value columns.
            ReDim ColName(NPriorParms)

            ColName(0) = CStr(PanelObj(ProbCol).Values2(0))
            ColName(1) = CStr(PanelObj(ValCol1).Values2(0))
            ColName(2) = CStr(PanelObj(ValCol2).Values2(0))

            ReDim PriorParmListofValues(NPriorParms)

            Dim N As Integer
            Dim Msg As String
            Msg = ""
            N = 0
            ' ReadVariable turns a column name into a count (PrN), a value array and a
            ' list-of-values string. A positive N means failure and is copied into ErrFlag with
            ' its message. The probability column is read first, so a problem there is reported
            ' before any parameter column is read.
            Call ReadVariable(ColName(0), PrN, Probs,
                            PriorParmListofValues(0),
                            N, Msg, PanelRefA)
            If N > 0 Then
                ErrFlag = N
                ErrMsg = Msg
                Exit Sub
            End If

            Dim N1 As Integer
            Dim Msg1 As String
            N1 = 0
            Msg1 = ""
            Call ReadVariable(ColName(1), PrN1, Vals1,
                            PriorParmListofValues(1),
                            N1, Msg1, PanelRefA)
            If N1 > 0 Then
                ErrFlag = N1
                ErrMsg = Msg1
                Exit Sub
            End If

            Dim N2 As Integer
            Dim Msg2 As String
            N2 = 0
            Msg2 = ""
            Call ReadVariable(ColName(2), PrN2, Vals2,
                            PriorParmListofValues(2),
                            N2, Msg2, PanelRefA)
            If N2 > 0 Then
                ErrFlag = N2
                ErrMsg = Msg2
                Exit Sub
            End If

            ' All columns must have the same length. For example, PrN = 3, PrN1 = 3 and PrN2 = 2
            ' fails this test and ends with ErrFlag 3.
            If PrN1 = PrN And PrN2 = PrN Then

                NumPriorVals = PrN

                ' ReDim to NumPriorVals gives indexes 0 to NumPriorVals, but only 1 to
                ' NumPriorVals are filled, leaving index 0 at 0. The loops read Vals1(1) to
                ' Vals1(PrN), so the arrays from ReadVariable must reach index PrN.
                ReDim PriorDistVals1(NumPriorVals)
                ReDim PriorDistVals2(NumPriorVals)
                ReDim PriorDistProbs(NumPriorVals)
                Dim SumProbs As Double = 0.0#
                For I = 1 To NumPriorVals
                    PriorDistVals1(I) = Vals1(I)
                    PriorDistVals2(I) = Vals2(I)
                    ' Probabilities are taken as absolute values and then scaled to sum to 1. For
                    ' example, weights 2, -1 and 1 become 2, 1 and 1 with sum 4, and end as 0.5,
                    ' 0.25 and 0.25.
                    PriorDistProbs(I) = Abs(Probs(I))
                    SumProbs = SumProbs + PriorDistProbs(I)
                Next I
                ' A sum of zero (all weights 0, or no rows at all) skips the scaling, which avoids
                ' a division by zero and leaves the weights as they are.
                If SumProbs > 0.0 Then
                    For I = 1 To NumPriorVals
                        PriorDistProbs(I) = PriorDistProbs(I) / SumProbs
                    Next
                End If

                ' The bound checks run after normalization, so bound type 2 is applied to the
                ' scaled probabilities, not the raw weights. ErrFlag is cleared at the start of
                ' each pass. The first value outside its bound ends the method with the arrays
                ' already filled.
                For I = 1 To NumPriorVals
                    ErrFlag = 0
                    PriorDistVals1(I) = Vals1(I)
                    Call CheckParmBound(PriorDistVals1(I),
                             ParmBndType1, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals2(I) = Vals2(I)
                    Call CheckParmBound(PriorDistVals2(I),
                             ParmBndType2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    Call CheckParmBound(PriorDistProbs(I),
                         2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    SumProbs = SumProbs + PriorDistProbs(I)
                Next I

            Else

                ' When the column lengths differ, the PriorDist arrays are not re-dimensioned and
                ' keep whatever they held before this call.
                ErrFlag = 3
                ErrMsg = StringTable.GetResourceString(1423371)
                Exit Sub

            End If

        End Sub

        ''' <summary>
        ''' Three-parameter prior. ProbCol is the probability column, and
        ''' ValCol1..ValCol3 map to parameters 1..3 and ParmBndType1..ParmBndType3.
        ''' </summary>
        Public Sub ApplyPriorParms(ByVal ProbCol As Integer, ByVal ValCol1 As Integer,
                    ByVal ValCol2 As Integer, ByVal ValCol3 As Integer,
                    ByVal PriorSym1 As String, ByVal PriorSym2 As String,
                    ByVal PriorSym3 As String, ByVal BndType1 As Integer,
                    ByVal BndType2 As Integer, ByVal BndType3 As Integer,
                    ByVal CustPowerRow1 As Integer, ByVal CustPowerRow2 As Integer, ByVal CustPowerRow3 As Integer,
                    ByRef PanelObj() As PanelObjects.PanelObjType,
                    ByRef PanelRefA As PanelFrm)

            ' Same flow as the two-parameter overload, with a third value column. NPriorParms = 3
            ' sizes ColName and PriorParmListofValues to indexes 0 to 3.
            NPriorParms = 3
            PriorType = 1

            Symbol1 = PriorSym1
            Symbol2 = PriorSym2
            Symbol3 = PriorSym3

            ParmBndType1 = BndType1
            ParmBndType2 = BndType2
            ParmBndType3 = BndType3

            Dim Probs() As Double
            Dim Vals1() As Double
            Dim Vals2() As Double
            Dim Vals3() As Double
            Dim PrN As Integer
            Dim PrN1 As Integer
            Dim PrN2 As Integer
            Dim PrN3 As Integer

            ' As in the two-parameter overload, noBoundCheck is set back to 0 before each of the
            ' three custom power reads.
            Dim noBoundCheck As Integer = 0
            Call ReadParmValue(CustPowerRow1, noBoundCheck, PanelObj, CustomPowerParmFlag1, CustomPowerParmValue1, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow2, noBoundCheck, PanelObj, CustomPowerParmFlag2, CustomPowerParmValue2, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow3, noBoundCheck, PanelObj, CustomPowerParmFlag3, CustomPowerParmValue3, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub

            ' A different string-table entry from the two-parameter form supplies PriorDistName
            ' here.
            PriorDistName = StringTable.GetResourceString(1423462)
            UsePoints = 0
            ReDim ColName(NPriorParms)

            ColName(0) = CStr(PanelObj(ProbCol).Values2(0))
            ColName(1) = CStr(PanelObj(ValCol1).Values2(0))
            ColName(2) = CStr(PanelObj(ValCol2).Values2(0))
            ColName(3) = CStr(PanelObj(ValCol3).Values2(0))

            ReDim PriorParmListofValues(NPriorParms)

            Dim N As Integer
            Dim Msg As String
            Msg = ""
            N = 0
            ' The columns are read in the order probability, then parameter 1, 2 and 3. Each read
            ' gets its own count, error code and message, and the first positive code ends the
            ' method.
            Call ReadVariable(ColName(0), PrN, Probs,
                            PriorParmListofValues(0),
                            N, Msg, PanelRefA)
            If N > 0 Then
                ErrFlag = N
                ErrMsg = Msg
                Exit Sub
            End If

            Dim N1 As Integer
            Dim Msg1 As String
            N1 = 0
            Msg1 = ""
            Call ReadVariable(ColName(1), PrN1, Vals1,
                            PriorParmListofValues(1),
                            N1, Msg1, PanelRefA)
            If N1 > 0 Then
                ErrFlag = N1
                ErrMsg = Msg1
                Exit Sub
            End If

            Dim N2 As Integer
            Dim Msg2 As String
            N2 = 0
            Msg2 = ""
            Call ReadVariable(ColName(2), PrN2, Vals2,
                            PriorParmListofValues(2),
                            N2, Msg2, PanelRefA)
            If N2 > 0 Then
                ErrFlag = N2
                ErrMsg = Msg2
                Exit Sub
            End If

            Dim N3 As Integer
            Dim Msg3 As String
            N3 = 0
            Msg3 = ""
            Call ReadVariable(ColName(3), PrN3, Vals3,
                            PriorParmListofValues(3),
                            N3, Msg3, PanelRefA)
            If N3 > 0 Then
                ErrFlag = N3
                ErrMsg = Msg3
                Exit Sub
            End If

            ' All four counts must match PrN. For example, PrN = 4 with PrN3 = 5 fails and ends
            ' with ErrFlag 3.
            If PrN1 = PrN And PrN2 = PrN And PrN3 = PrN Then

                NumPriorVals = PrN

                ReDim PriorDistVals1(NumPriorVals)
                ReDim PriorDistVals2(NumPriorVals)
                ReDim PriorDistVals3(NumPriorVals)
                ReDim PriorDistProbs(NumPriorVals)

                Dim SumProbs As Double = 0.0#
                For I = 1 To NumPriorVals
                    PriorDistVals1(I) = Vals1(I)
                    PriorDistVals2(I) = Vals2(I)
                    PriorDistVals3(I) = Vals3(I)
                    ' For example, weights 1, 1 and 2 give a sum of 4 and scale to 0.25, 0.25 and
                    ' 0.5.
                    PriorDistProbs(I) = Abs(Probs(I))
                    SumProbs = SumProbs + PriorDistProbs(I)
                Next I
                ' Scaling is skipped on a zero sum, as in the two-parameter form.
                If SumProbs > 0.0 Then
                    For I = 1 To NumPriorVals
                        PriorDistProbs(I) = PriorDistProbs(I) / SumProbs
                    Next
                End If

                ' Checks run per row in the order parameter 1, 2, 3, then the probability with
                ' bound type 2. They stop at the first failure, so later rows are left unchecked.
                For I = 1 To NumPriorVals
                    ErrFlag = 0
                    PriorDistVals1(I) = Vals1(I)
                    Call CheckParmBound(PriorDistVals1(I),
                             ParmBndType1, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals2(I) = Vals2(I)
                    Call CheckParmBound(PriorDistVals2(I),
                             ParmBndType2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals3(I) = Vals3(I)
                    Call CheckParmBound(PriorDistVals3(I),
                             ParmBndType3, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    Call CheckParmBound(PriorDistProbs(I),
                         2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                Next I

            Else

                ' On mismatched lengths, the PriorDist arrays keep their previous contents.
                ErrFlag = 3
                ErrMsg = StringTable.GetResourceString(1423371)
                Exit Sub

            End If

        End Sub

        ''' <summary>
        ''' Four-parameter prior. ProbCol is the probability column, and
        ''' ValCol1..ValCol4 map to parameters 1..4 and ParmBndType1..ParmBndType4.
        ''' </summary>
        Public Sub ApplyPriorParms(ByVal ProbCol As Integer, ByVal ValCol1 As Integer,
                    ByVal ValCol2 As Integer, ByVal ValCol3 As Integer,
                    ByVal ValCol4 As Integer,
                    ByVal PriorSym1 As String, ByVal PriorSym2 As String,
                    ByVal PriorSym3 As String, ByVal PriorSym4 As String,
                    ByVal BndType1 As Integer, ByVal BndType2 As Integer,
                    ByVal BndType3 As Integer, ByVal BndType4 As Integer,
                    ByVal CustPowerRow1 As Integer, ByVal CustPowerRow2 As Integer,
                    ByVal CustPowerRow3 As Integer, ByVal CustPowerRow4 As Integer,
                    ByRef PanelObj() As PanelObjects.PanelObjType,
                    ByRef PanelRefA As PanelFrm)

            ' Same flow again, with four value columns. ColName and PriorParmListofValues take
            ' indexes 0 to 4.
            NPriorParms = 4
            PriorType = 1

            Symbol1 = PriorSym1
            Symbol2 = PriorSym2
            Symbol3 = PriorSym3
            Symbol4 = PriorSym4

            ParmBndType1 = BndType1
            ParmBndType2 = BndType2
            ParmBndType3 = BndType3
            ParmBndType4 = BndType4

            Dim Probs() As Double
            Dim Vals1() As Double
            Dim Vals2() As Double
            Dim Vals3() As Double
            Dim Vals4() As Double
            Dim PrN As Integer
            Dim PrN1 As Integer
            Dim PrN2 As Integer
            Dim PrN3 As Integer
            Dim PrN4 As Integer

            ' Four custom power reads, one per parameter row, each starting from noBoundCheck = 0.
            Dim noBoundCheck As Integer = 0
            Call ReadParmValue(CustPowerRow1, noBoundCheck, PanelObj, CustomPowerParmFlag1, CustomPowerParmValue1, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow2, noBoundCheck, PanelObj, CustomPowerParmFlag2, CustomPowerParmValue2, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow3, noBoundCheck, PanelObj, CustomPowerParmFlag3, CustomPowerParmValue3, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            noBoundCheck = 0
            Call ReadParmValue(CustPowerRow4, noBoundCheck, PanelObj, CustomPowerParmFlag4, CustomPowerParmValue4, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub

            ' PriorDistName comes from a string-table entry specific to the four-parameter form.
            PriorDistName = StringTable.GetResourceString(1423592)

            UsePoints = 0
            ' Slot 0 is the probability column and slots 1 to 4 the value columns, matching
            ' ValCol1 to ValCol4.
            ReDim ColName(NPriorParms)
            ColName(0) = CStr(PanelObj(ProbCol).Values2(0))
            ColName(1) = CStr(PanelObj(ValCol1).Values2(0))
            ColName(2) = CStr(PanelObj(ValCol2).Values2(0))
            ColName(3) = CStr(PanelObj(ValCol3).Values2(0))
            ColName(4) = CStr(PanelObj(ValCol4).Values2(0))

            ReDim PriorParmListofValues(NPriorParms)

            Dim N As Integer
            Dim Msg As String
            Msg = ""
            N = 0
            ' The probability column is read first and the value columns follow in parameter
            ' order. Each read uses its own error variables, so one column's code cannot leak into
            ' the next check.
            Call ReadVariable(ColName(0), PrN, Probs,
                            PriorParmListofValues(0),
                            N, Msg, PanelRefA)
            If N > 0 Then
                ErrFlag = N
                ErrMsg = Msg
                Exit Sub
            End If

            Dim N1 As Integer
            Dim Msg1 As String
            N1 = 0
            Msg1 = ""
            Call ReadVariable(ColName(1), PrN1, Vals1,
                            PriorParmListofValues(1),
                            N1, Msg1, PanelRefA)
            If N1 > 0 Then
                ErrFlag = N1
                ErrMsg = Msg1
                Exit Sub
            End If

            Dim N2 As Integer
            Dim Msg2 As String
            N2 = 0
            Msg2 = ""
            Call ReadVariable(ColName(2), PrN2, Vals2,
                            PriorParmListofValues(2),
                            N2, Msg2, PanelRefA)
            If N2 > 0 Then
                ErrFlag = N2
                ErrMsg = Msg2
                Exit Sub
            End If

            Dim N3 As Integer
            Dim Msg3 As String
            N3 = 0
            Msg3 = ""
            Call ReadVariable(ColName(3), PrN3, Vals3,
                            PriorParmListofValues(3),
                            N3, Msg3, PanelRefA)
            If N3 > 0 Then
                ErrFlag = N3
                ErrMsg = Msg3
                Exit Sub
            End If

            Dim N4 As Integer
            Dim Msg4 As String
            N4 = 0
            Msg4 = ""
            Call ReadVariable(ColName(4), PrN4, Vals4,
                            PriorParmListofValues(4),
                            N4, Msg4, PanelRefA)
            If N4 > 0 Then
                ErrFlag = N4
                ErrMsg = Msg4
                Exit Sub
            End If

            ' All four value counts must equal the probability count PrN before any PriorDist
            ' array is touched.
            If PrN1 = PrN And PrN2 = PrN And PrN3 = PrN And PrN4 = PrN Then

                NumPriorVals = PrN

                ReDim PriorDistVals1(NumPriorVals)
                ReDim PriorDistVals2(NumPriorVals)
                ReDim PriorDistVals3(NumPriorVals)
                ReDim PriorDistVals4(NumPriorVals)
                ReDim PriorDistProbs(NumPriorVals)

                Dim SumProbs As Double = 0.0#
                For I = 1 To NumPriorVals
                    PriorDistVals1(I) = Vals1(I)
                    PriorDistVals2(I) = Vals2(I)
                    PriorDistVals3(I) = Vals3(I)
                    PriorDistVals4(I) = Vals4(I)
                    ' Absolute values are summed here and scaled below. For example, weights 3 and
                    ' -1 become 3 and 1 and normalize to 0.75 and 0.25.
                    PriorDistProbs(I) = Abs(Probs(I))
                    SumProbs = SumProbs + PriorDistProbs(I)
                Next I
                ' A zero sum leaves the weights unscaled, so there is no division by zero.
                If SumProbs > 0.0 Then
                    For I = 1 To NumPriorVals
                        PriorDistProbs(I) = PriorDistProbs(I) / SumProbs
                    Next
                End If

                ' This loop does not clear ErrFlag at the start of each pass. The custom power
                ' checks above have left it at 0, and any nonzero value inside the loop returns at
                ' once.
                For I = 1 To NumPriorVals
                    PriorDistVals1(I) = Vals1(I)
                    Call CheckParmBound(PriorDistVals1(I),
                             ParmBndType1, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals2(I) = Vals2(I)
                    Call CheckParmBound(PriorDistVals2(I),
                             ParmBndType2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals3(I) = Vals3(I)
                    Call CheckParmBound(PriorDistVals3(I),
                             ParmBndType3, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals4(I) = Vals4(I)
                    Call CheckParmBound(PriorDistVals4(I),
                             ParmBndType4, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    ' The probability is checked with bound type 2 after its parameter values,
                    ' against its normalized value.
                    Call CheckParmBound(PriorDistProbs(I),
                         2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                Next I

            Else

                ' When the lengths differ, ErrFlag is set to 3 and the PriorDist arrays are left
                ' as they were.
                ErrFlag = 3
                ErrMsg = StringTable.GetResourceString(1423371)
                Exit Sub

            End If

        End Sub

    End Structure
End Module
