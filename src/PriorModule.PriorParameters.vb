' Builds a discrete prior over five or six parameters from columns picked on a panel, and stores
' the result in the structure's prior fields. Each setter first records the symbols and bound
' types and reads the custom-power flag and value pairs through ReadParmValue. It then resolves
' column names from the panel and loads each column with ReadVariable, starting with the
' probability column. Only when every parameter column has as many entries as the probability
' column are the rows copied, the absolute probabilities rescaled to sum to one, and each entry
' checked by CheckParmBound. Errors travel through ErrFlag and ErrMsg, and every step stops at the
' first nonzero flag, so a failure leaves the fields partly set.
Partial Module PriorModule

#Region "Procedures"

    Partial Public Structure BAPSubType

        ''' <summary>
        ''' ProbCol and each ValColN index PanelObj entries whose first Values2 item holds a column
        ''' name. Each CustPowerRowN indexes a flag row that is followed by its value row. Results
        ''' go into the structure's fields, and success is reported by ErrFlag staying 0.
        ''' </summary>
        Public Sub ApplyPriorParms(ByVal ProbCol As Integer, ByVal ValCol1 As Integer, ByVal ValCol2 As Integer, ByVal ValCol3 As Integer, ByVal ValCol4 As Integer, ByVal ValCol5 As Integer, _
                                   ByVal PriorSym1 As String, ByVal PriorSym2 As String, ByVal PriorSym3 As String, ByVal PriorSym4 As String, ByVal PriorSym5 As String, _
                                   ByVal BndType1 As Integer, ByVal BndType2 As Integer, ByVal BndType3 As Integer, ByVal BndType4 As Integer, ByVal BndType5 As Integer, _
                                   ByVal CustPowerRow1 As Integer, ByVal CustPowerRow2 As Integer, ByVal CustPowerRow3 As Integer, ByVal CustPowerRow4 As Integer, ByVal CustPowerRow5 As Integer, _
                                   ByRef PanelObj() As PanelObjects.PanelObjType, ByRef PanelForm As Pass2023.PanelFrm)
            ' NPriorParms and PriorType are set before anything is read, so they keep these values
            ' even when a later step fails.
            NPriorParms = 5
            PriorType = 1
            Symbol1 = PriorSym1
            Symbol2 = PriorSym2
            Symbol3 = PriorSym3
            Symbol4 = PriorSym4
            Symbol5 = PriorSym5
            ' Bound types use CheckParmBound's codes: 0 means no limit, 1 means strictly positive,
            ' and 2 means strictly between 0 and 1.
            ParmBndType1 = BndType1
            ParmBndType2 = BndType2
            ParmBndType3 = BndType3
            ParmBndType4 = BndType4
            ParmBndType5 = BndType5

            Dim ProbVals() As Double, Vals1() As Double, Vals2() As Double, Vals3() As Double, Vals4() As Double, Vals5() As Double
            Dim Err0, Err1, Err2, Err3, Err4, Err5 As Integer
            Dim Msg0, Msg1, Msg2, Msg3, Msg4, Msg5 As String
            Dim NProb, NVals1, NVals2, NVals3, NVals4, NVals5 As Integer
            Dim ProbSum As Double
            Dim i, j, k As Integer

            ' Bound type 0 is passed, so ReadParmValue only converts the custom-power value and
            ' never range-checks it. A flag other than 1 leaves the stored value unchanged.
            ReadParmValue(CustPowerRow1, 0, PanelObj, CustomPowerParmFlag1, CustomPowerParmValue1, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow2, 0, PanelObj, CustomPowerParmFlag2, CustomPowerParmValue2, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow3, 0, PanelObj, CustomPowerParmFlag3, CustomPowerParmValue3, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow4, 0, PanelObj, CustomPowerParmFlag4, CustomPowerParmValue4, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow5, 0, PanelObj, CustomPowerParmFlag5, CustomPowerParmValue5, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub

            ' UsePoints is cleared on every call, whatever it held before.
            PriorDistName = StringTable.GetResourceString(1423748)
            UsePoints = 0

            ' Index 0 is the probability column and indices 1 to 5 are the parameter columns, in
            ' the same order as PriorParmListofValues.
            ReDim ColName(NPriorParms)
            ColName(0) = CStr(PanelObj(ProbCol).Values2(0))
            ColName(1) = CStr(PanelObj(ValCol1).Values2(0))
            ColName(2) = CStr(PanelObj(ValCol2).Values2(0))
            ColName(3) = CStr(PanelObj(ValCol3).Values2(0))
            ColName(4) = CStr(PanelObj(ValCol4).Values2(0))
            ColName(5) = CStr(PanelObj(ValCol5).Values2(0))

            ' PriorParmListofValues gets one slot per column (0 to NPriorParms), and each slot is
            ' passed to ReadVariable in column order.
            ReDim PriorParmListofValues(NPriorParms)

            Msg0 = ""
            Err0 = 0
            ' Only a positive code aborts here, so a zero or negative Err0 lets loading go on. The
            ' error is copied into ErrFlag and ErrMsg before leaving.
            ReadVariable(ColName(0), NProb, ProbVals, PriorParmListofValues(0), Err0, Msg0, PanelForm)
            If Err0 > 0 Then
                ErrFlag = Err0
                ErrMsg = Msg0
                Exit Sub
            End If

            Err1 = 0
            Msg1 = ""
            ReadVariable(ColName(1), NVals1, Vals1, PriorParmListofValues(1), Err1, Msg1, PanelForm)
            If Err1 > 0 Then
                ErrFlag = Err1
                ErrMsg = Msg1
                Exit Sub
            End If

            Err2 = 0
            Msg2 = ""
            ReadVariable(ColName(2), NVals2, Vals2, PriorParmListofValues(2), Err2, Msg2, PanelForm)
            If Err2 > 0 Then
                ErrFlag = Err2
                ErrMsg = Msg2
                Exit Sub
            End If

            Err3 = 0
            Msg3 = ""
            ReadVariable(ColName(3), NVals3, Vals3, PriorParmListofValues(3), Err3, Msg3, PanelForm)
            If Err3 > 0 Then
                ErrFlag = Err3
                ErrMsg = Msg3
                Exit Sub
            End If

            Err4 = 0
            Msg4 = ""
            ReadVariable(ColName(4), NVals4, Vals4, PriorParmListofValues(4), Err4, Msg4, PanelForm)
            If Err4 > 0 Then
                ErrFlag = Err4
                ErrMsg = Msg4
                Exit Sub
            End If

            Err5 = 0
            Msg5 = ""
            ReadVariable(ColName(5), NVals5, Vals5, PriorParmListofValues(5), Err5, Msg5, PanelForm)
            If Err5 > 0 Then
                ErrFlag = Err5
                ErrMsg = Msg5
                Exit Sub
            End If

            ' Every parameter column must have exactly NProb entries. If any differs, ErrFlag 3 is
            ' raised and none of the prior arrays are resized.
            If NVals1 = NProb And NVals2 = NProb And NVals3 = NProb And NVals4 = NProb And NVals5 = NProb Then
                NumPriorVals = NProb
                ' ReDim to NumPriorVals gives indices 0 to N. Only 1 to N are filled, so each
                ' loaded array must hold entries at those indices.
                ReDim PriorDistVals1(NumPriorVals)
                ReDim PriorDistVals2(NumPriorVals)
                ReDim PriorDistVals3(NumPriorVals)
                ReDim PriorDistVals4(NumPriorVals)
                ReDim PriorDistVals5(NumPriorVals)
                ReDim PriorDistProbs(NumPriorVals)

                ' Probabilities are taken as absolute values before summing. For example, the
                ' column -2, 1, 1 becomes 2, 1, 1 with a sum of 4.
                ProbSum = 0.0
                For i = 1 To NumPriorVals
                    PriorDistVals1(i) = Vals1(i)
                    PriorDistVals2(i) = Vals2(i)
                    PriorDistVals3(i) = Vals3(i)
                    PriorDistVals4(i) = Vals4(i)
                    PriorDistVals5(i) = Vals5(i)
                    PriorDistProbs(i) = Math.Abs(ProbVals(i))
                    ProbSum += PriorDistProbs(i)
                Next

                ' Division happens only for a positive sum, which turns the example into 0.5,
                ' 0.25, 0.25. An all-zero column stays zero, and the first probability check below
                ' then fails with ErrorFlag 2.
                If ProbSum > 0.0 Then
                    For j = 1 To NumPriorVals
                        PriorDistProbs(j) = PriorDistProbs(j) / ProbSum
                    Next
                End If

                ' Checks run after normalization, row by row and value by value. They stop at the
                ' first failing entry and leave CheckParmBound's flag and message in ErrFlag and
                ' ErrMsg.
                For k = 1 To NumPriorVals
                    ' CheckParmBound writes the flag only on failure, so the flag is cleared at
                    ' the start of each row.
                    ErrFlag = 0
                    PriorDistVals1(k) = Vals1(k)
                    CheckParmBound(PriorDistVals1(k), ParmBndType1, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals2(k) = Vals2(k)
                    CheckParmBound(PriorDistVals2(k), ParmBndType2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals3(k) = Vals3(k)
                    CheckParmBound(PriorDistVals3(k), ParmBndType3, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals4(k) = Vals4(k)
                    CheckParmBound(PriorDistVals4(k), ParmBndType4, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals5(k) = Vals5(k)
                    CheckParmBound(PriorDistVals5(k), ParmBndType5, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    ' Probabilities use bound type 2, so each normalized weight must lie strictly
                    ' between 0 and 1.
                    CheckParmBound(PriorDistProbs(k), 2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                Next
            Else
                ' Code 3 marks a length mismatch between the probability column and the parameter
                ' columns.
                ErrFlag = 3
                ErrMsg = StringTable.GetResourceString(1423371)
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Follows the same sequence as ApplyPriorParms with a sixth column, symbol, bound type and
        ''' custom-power row added. Only the parameter count and the resource used for PriorDistName
        ''' differ.
        ''' </summary>
        Public Sub SetSixParmPrior(ByVal ProbCol As Integer, ByVal ValCol1 As Integer, ByVal ValCol2 As Integer, ByVal ValCol3 As Integer, ByVal ValCol4 As Integer, ByVal ValCol5 As Integer, ByVal ValCol6 As Integer, _
                                   ByVal PriorSym1 As String, ByVal PriorSym2 As String, ByVal PriorSym3 As String, ByVal PriorSym4 As String, ByVal PriorSym5 As String, ByVal PriorSym6 As String, _
                                   ByVal BndType1 As Integer, ByVal BndType2 As Integer, ByVal BndType3 As Integer, ByVal BndType4 As Integer, ByVal BndType5 As Integer, ByVal BndType6 As Integer, _
                                   ByVal CustPowerRow1 As Integer, ByVal CustPowerRow2 As Integer, ByVal CustPowerRow3 As Integer, ByVal CustPowerRow4 As Integer, ByVal CustPowerRow5 As Integer, ByVal CustPowerRow6 As Integer, _
                                   ByRef PanelObj() As PanelObjects.PanelObjType, ByRef PanelForm As Pass2023.PanelFrm)
            ' Set before any reading, so these stay in place even when a later step exits early.
            NPriorParms = 6
            PriorType = 1
            Symbol1 = PriorSym1
            Symbol2 = PriorSym2
            Symbol3 = PriorSym3
            Symbol4 = PriorSym4
            Symbol5 = PriorSym5
            Symbol6 = PriorSym6
            ParmBndType1 = BndType1
            ParmBndType2 = BndType2
            ParmBndType3 = BndType3
            ParmBndType4 = BndType4
            ParmBndType5 = BndType5
            ParmBndType6 = BndType6

            Dim ProbVals() As Double, Vals1() As Double, Vals2() As Double, Vals3() As Double, Vals4() As Double, Vals5() As Double, Vals6() As Double
            Dim Err0, Err1, Err2, Err3, Err4, Err5, Err6 As Integer
            Dim Msg0, Msg1, Msg2, Msg3, Msg4, Msg5, Msg6 As String
            Dim NProb, NVals1, NVals2, NVals3, NVals4, NVals5, NVals6 As Integer
            Dim ProbSum As Double
            Dim i, j, k As Integer

            ' The six custom-power rows are read in order, and the first failure stops the setter
            ' before any column name is resolved.
            ReadParmValue(CustPowerRow1, 0, PanelObj, CustomPowerParmFlag1, CustomPowerParmValue1, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow2, 0, PanelObj, CustomPowerParmFlag2, CustomPowerParmValue2, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow3, 0, PanelObj, CustomPowerParmFlag3, CustomPowerParmValue3, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow4, 0, PanelObj, CustomPowerParmFlag4, CustomPowerParmValue4, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow5, 0, PanelObj, CustomPowerParmFlag5, CustomPowerParmValue5, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub
            ReadParmValue(CustPowerRow6, 0, PanelObj, CustomPowerParmFlag6, CustomPowerParmValue6, ErrFlag, ErrMsg)
            If ErrFlag <> 0 Then Exit Sub

            PriorDistName = StringTable.GetResourceString(1423930)
            UsePoints = 0

            ' Index 0 is the probability column and indices 1 to 6 are the parameter columns, read
            ' in that order below.
            ReDim ColName(NPriorParms)
            ColName(0) = CStr(PanelObj(ProbCol).Values2(0))
            ColName(1) = CStr(PanelObj(ValCol1).Values2(0))
            ColName(2) = CStr(PanelObj(ValCol2).Values2(0))
            ColName(3) = CStr(PanelObj(ValCol3).Values2(0))
            ColName(4) = CStr(PanelObj(ValCol4).Values2(0))
            ColName(5) = CStr(PanelObj(ValCol5).Values2(0))
            ColName(6) = CStr(PanelObj(ValCol6).Values2(0))

            ReDim PriorParmListofValues(NPriorParms)

            Msg0 = ""
            Err0 = 0
            ' As in the five-parameter case, only a positive code from ReadVariable stops loading.
            ReadVariable(ColName(0), NProb, ProbVals, PriorParmListofValues(0), Err0, Msg0, PanelForm)
            If Err0 > 0 Then
                ErrFlag = Err0
                ErrMsg = Msg0
                Exit Sub
            End If

            Err1 = 0
            Msg1 = ""
            ReadVariable(ColName(1), NVals1, Vals1, PriorParmListofValues(1), Err1, Msg1, PanelForm)
            If Err1 > 0 Then
                ErrFlag = Err1
                ErrMsg = Msg1
                Exit Sub
            End If

            Err2 = 0
            Msg2 = ""
            ReadVariable(ColName(2), NVals2, Vals2, PriorParmListofValues(2), Err2, Msg2, PanelForm)
            If Err2 > 0 Then
                ErrFlag = Err2
                ErrMsg = Msg2
                Exit Sub
            End If

            Err3 = 0
            Msg3 = ""
            ReadVariable(ColName(3), NVals3, Vals3, PriorParmListofValues(3), Err3, Msg3, PanelForm)
            If Err3 > 0 Then
                ErrFlag = Err3
                ErrMsg = Msg3
                Exit Sub
            End If

            Err4 = 0
            Msg4 = ""
            ReadVariable(ColName(4), NVals4, Vals4, PriorParmListofValues(4), Err4, Msg4, PanelForm)
            If Err4 > 0 Then
                ErrFlag = Err4
                ErrMsg = Msg4
                Exit Sub
            End If

            Err5 = 0
            Msg5 = ""
            ReadVariable(ColName(5), NVals5, Vals5, PriorParmListofValues(5), Err5, Msg5, PanelForm)
            If Err5 > 0 Then
                ErrFlag = Err5
                ErrMsg = Msg5
                Exit Sub
            End If

            Err6 = 0
            Msg6 = ""
            ReadVariable(ColName(6), NVals6, Vals6, PriorParmListofValues(6), Err6, Msg6, PanelForm)
            If Err6 > 0 Then
                ErrFlag = Err6
                ErrMsg = Msg6
                Exit Sub
            End If

            ' All six counts must equal NProb. Otherwise ErrFlag 3 is set and the prior arrays
            ' keep their previous sizes.
            If NVals1 = NProb And NVals2 = NProb And NVals3 = NProb And NVals4 = NProb And NVals5 = NProb And NVals6 = NProb Then
                NumPriorVals = NProb
                ReDim PriorDistVals1(NumPriorVals)
                ReDim PriorDistVals2(NumPriorVals)
                ReDim PriorDistVals3(NumPriorVals)
                ReDim PriorDistVals4(NumPriorVals)
                ReDim PriorDistVals5(NumPriorVals)
                ReDim PriorDistVals6(NumPriorVals)
                ReDim PriorDistProbs(NumPriorVals)

                ProbSum = 0.0
                For i = 1 To NumPriorVals
                    PriorDistVals1(i) = Vals1(i)
                    PriorDistVals2(i) = Vals2(i)
                    PriorDistVals3(i) = Vals3(i)
                    PriorDistVals4(i) = Vals4(i)
                    PriorDistVals5(i) = Vals5(i)
                    PriorDistVals6(i) = Vals6(i)
                    ' Negative probabilities count by magnitude, so -0.2 and 0.2 carry the same
                    ' weight before rescaling.
                    PriorDistProbs(i) = Math.Abs(ProbVals(i))
                    ProbSum += PriorDistProbs(i)
                Next

                ' With a positive sum each weight is divided by it, so weights 3 and 1 become 0.75
                ' and 0.25. With a zero sum the weights stay zero.
                If ProbSum > 0.0 Then
                    For j = 1 To NumPriorVals
                        PriorDistProbs(j) = PriorDistProbs(j) / ProbSum
                    Next
                End If

                ' The flag is reset per row because CheckParmBound does not clear it on success.
                ' The first failing entry ends the setter.
                For k = 1 To NumPriorVals
                    ErrFlag = 0
                    PriorDistVals1(k) = Vals1(k)
                    CheckParmBound(PriorDistVals1(k), ParmBndType1, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals2(k) = Vals2(k)
                    CheckParmBound(PriorDistVals2(k), ParmBndType2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals3(k) = Vals3(k)
                    CheckParmBound(PriorDistVals3(k), ParmBndType3, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals4(k) = Vals4(k)
                    CheckParmBound(PriorDistVals4(k), ParmBndType4, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals5(k) = Vals5(k)
                    CheckParmBound(PriorDistVals5(k), ParmBndType5, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    PriorDistVals6(k) = Vals6(k)
                    CheckParmBound(PriorDistVals6(k), ParmBndType6, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                    ' Normalized weights must be strictly inside (0, 1) under bound type 2.
                    CheckParmBound(PriorDistProbs(k), 2, ErrFlag, ErrMsg)
                    If ErrFlag <> 0 Then Exit Sub
                Next
            Else
                ' Raised when any parameter column's count differs from the probability column's.
                ErrFlag = 3
                ErrMsg = StringTable.GetResourceString(1423371)
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' A bound code of 0, or any unlisted code, accepts any value. Code 1 needs Value &gt; 0
        ''' and code 2 needs 0 &lt; Value &lt; 1. A failure sets ErrorFlag to the bound code and
        ''' builds a message around the value's text. A pass leaves ErrorFlag and ErrorMessage as
        ''' the caller had them.
        ''' </summary>
        Private Sub CheckParmBound(ByRef Value As Double, ByRef BndType As Integer, ByRef ErrorFlag As Integer, ByRef ErrorMessage As String)
            Select Case BndType
                Case 0
                Case 1
                    ' Zero is out of range here, so Value 0.0 gives ErrorFlag 1, while 0.001
                    ' passes.
                    If Value <= 0.0 Then
                        ErrorFlag = 1
                        ErrorMessage = StringTable.GetResourceString(1424138) & Value.ToString() & StringTable.GetResourceString(1424165)
                        Exit Sub
                    End If
                Case 2
                    ' Both ends are excluded: 0.0 and 1.0 each give ErrorFlag 2, while 0.3 passes.
                    If Value <= 0.0 Or Value >= 1.0 Then
                        ErrorFlag = 2
                        ErrorMessage = StringTable.GetResourceString(1424138) & Value.ToString() & StringTable.GetResourceString(1424192)
                        Exit Sub
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' The flag comes from PanelObj(RowIdx) and, when it is 1, the value from the next row
        ''' PanelObj(RowIdx + 1), so each flag row must be followed by its value row. Unlike
        ''' CheckParmBound, this resets ErrorFlag and ErrorMessage on entry. Its messages name the
        ''' structure's Symbol field rather than the value.
        ''' </summary>
        Public Sub ReadParmValue(ByRef RowIdx As Integer, ByRef BndType As Integer, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef Flag As Integer, ByRef Value As Double, ByRef ErrorFlag As Integer, ByRef ErrorMessage As String)
            Flag = CInt(PanelObj(RowIdx).Values2(0))
            ErrorFlag = 0
            ErrorMessage = ""
            ' For any flag other than 1, the value row is not read and Value keeps whatever it
            ' held.
            If Flag = 1 Then
                Dim ConvErr As Integer = 0
                MathHelper.ConvertToDouble(PanelObj(RowIdx + 1).Values2(0), Value, ConvErr)
                ' A failed conversion gives ErrorFlag 11 and returns before the bound check.
                If ConvErr <> 0 Then
                    ErrorFlag = 11
                    ErrorMessage = StringTable.GetResourceString(1424243) & Symbol & StringTable.GetResourceString(1424284)
                    Exit Sub
                End If
                ' This uses the same bound codes as CheckParmBound. Both setters pass 0, so
                ' custom-power values are never range-checked on those paths.
                Select Case BndType
                    Case 0
                    Case 1
                        If Value <= 0.0 Then
                            ErrorFlag = 1
                            ErrorMessage = StringTable.GetResourceString(1424243) & Symbol & StringTable.GetResourceString(1424165)
                            Exit Sub
                        End If
                    Case 2
                        If Value <= 0.0 Or Value >= 1.0 Then
                            ErrorFlag = 2
                            ErrorMessage = StringTable.GetResourceString(1424243) & Symbol & StringTable.GetResourceString(1424192)
                            Exit Sub
                        End If
                End Select
            End If
        End Sub

    End Structure


#End Region

End Module
