' Computes probability-weighted averages of a prior distribution's value columns and builds
' display names for that distribution. Each averaging method multiplies PriorDistProbs(i) by the
' matching PriorDistVals column for i from 1 to NumPriorVals and stores the sum in an Average
' field. It formats that sum with NumberFormatter.FormatValue, then sets the matching ParmValue to
' the sum, or to the CustomPowerParmValue when that slot's CustomPowerParmFlag equals 1. The name
' functions read PriorDistType, NPriorParms, PriorParmsDbl and ColName and take fixed text from
' StringTable. BAPSubType is a structure, so these methods change only the instance they are
' called on, and calling them on a copy leaves the original unchanged.
Partial Module PriorModule
    Partial Public Structure BAPSubType

        ''' <summary>
        ''' Per-slot override switches: only the value 1 makes the averaging methods copy the
        ''' matching CustomPowerParmValue into ParmValue. The unsuffixed flag belongs to the
        ''' PriorType 0 path, and the numbered flags belong to slots 1 to 6.
        ''' </summary>
        Public CustomPowerParmFlag As Integer
        Public CustomPowerParmFlag1 As Integer
        Public CustomPowerParmFlag2 As Integer
        Public CustomPowerParmFlag3 As Integer
        Public CustomPowerParmFlag4 As Integer
        Public CustomPowerParmFlag5 As Integer
        Public CustomPowerParmFlag6 As Integer

        ''' <summary>
        ''' Override values are read only when the flag with the same number equals 1; otherwise
        ''' they are ignored.
        ''' </summary>
        Public CustomPowerParmValue As Double
        Public CustomPowerParmValue1 As Double
        Public CustomPowerParmValue2 As Double
        Public CustomPowerParmValue3 As Double
        Public CustomPowerParmValue4 As Double
        Public CustomPowerParmValue5 As Double
        Public CustomPowerParmValue6 As Double

        ''' <summary>
        ''' Probability-weighted sums written by the averaging methods; each is reset to 0 before
        ''' accumulating, so repeated calls do not add onto earlier results.
        ''' </summary>
        Public Average As Double
        Public Average1 As Double
        Public Average2 As Double
        Public Average3 As Double
        Public Average4 As Double
        Public Average5 As Double
        Public Average6 As Double

        ''' <summary>
        ''' Text of the matching Average, produced by NumberFormatter.FormatValue with the caller's
        ''' digit count. It always shows the computed sum, even when an override sets ParmValue to
        ''' something else.
        ''' </summary>
        Public AverageFormatted As String
        Public AverageFormatted1 As String
        Public AverageFormatted2 As String
        Public AverageFormatted3 As String
        Public AverageFormatted4 As String
        Public AverageFormatted5 As String
        Public AverageFormatted6 As String

        ''' <summary>
        ''' Template text for BuildFullDistName, holding numbered placeholders; it is read here but
        ''' never rewritten.
        ''' </summary>
        Public PriorDistName As String
        ''' <summary>
        ''' Output of BuildFullDistName; it keeps its old contents until that function runs.
        ''' </summary>
        Public PriorDistNameFull As String
        ''' <summary>
        ''' Selects the branch in ComputeAverageByType: 0 averages the unsuffixed slot and 1
        ''' averages the numbered slots.
        ''' </summary>
        Public PriorType As Integer
        ''' <summary>
        ''' Selects naming behaviour: 0 gives an empty prefix and suffix and a fixed full name, 12
        ''' substitutes column names, and any other value substitutes numbers.
        ''' </summary>
        Public PriorDistType As Integer
        ''' <summary>
        ''' Parameter count; it bounds the placeholder loops and, for PriorType 1, decides how many
        ''' numbered slots are averaged.
        ''' </summary>
        Public NPriorParms As Integer
        ''' <summary>
        ''' Read from index 1 to NPriorParms; element 0 is not used.
        ''' </summary>
        Public PriorParmsDbl As Double()
        ''' <summary>
        ''' Read from index 1 to NPriorParms, and only when PriorDistType is 12.
        ''' </summary>
        Public ColName As String()
        ''' <summary>
        ''' Number of points in the discrete distribution; every averaging loop runs from 1 to this
        ''' value.
        ''' </summary>
        Public NumPriorVals As Integer


        ''' <summary>
        ''' Results passed on: each holds either the computed average or, when its flag is 1, the
        ''' custom value.
        ''' </summary>
        Public ParmValue As Double
        Public ParmValue1 As Double
        Public ParmValue2 As Double
        Public ParmValue3 As Double
        Public ParmValue4 As Double
        Public ParmValue5 As Double
        Public ParmValue6 As Double

        ''' <summary>
        ''' Value columns paired index by index with PriorDistProbs. PriorDistVals feeds the
        ''' PriorType 0 path, and PriorDistVals1 to PriorDistVals6 feed the numbered slots.
        ''' </summary>
        Public PriorDistVals As Double()
        Public PriorDistVals1 As Double()
        Public PriorDistVals2 As Double()
        Public PriorDistVals3 As Double()
        Public PriorDistVals4 As Double()
        Public PriorDistVals5 As Double()
        Public PriorDistVals6 As Double()
        ''' <summary>
        ''' Weights shared by every column. The code does not check that they sum to 1, so Average
        ''' is a true mean only when the caller supplies normalised probabilities.
        ''' </summary>
        Public PriorDistProbs As Double()


        ''' <summary>
        ''' Dispatches on PriorType: 0 fills the unsuffixed slot from PriorDistVals, and 1 fills
        ''' slots 1 through NPriorParms, using the same SigDigits for every formatted string. A
        ''' PriorType other than 0 or 1, or an NPriorParms outside 2 to 6, matches no case. Nothing
        ''' is written then, and earlier Average and ParmValue contents remain. The one-slot
        ''' ComputeAverage overload covers a single numbered slot.
        ''' </summary>
        Public Sub ComputeAverageByType(ByRef SigDigits As Integer)
            Select Case PriorType
                Case 0
                    Average = 0
                    ' Indices run from 1 to NumPriorVals, so PriorDistProbs and PriorDistVals need
                    ' an upper bound of at least NumPriorVals, and element 0 is never read. With
                    ' NumPriorVals 0 the loop is skipped and Average stays 0. Example:
                    ' probabilities 0.25 and 0.75 with values 2 and 6 give 0.25*2 + 0.75*6 = 5.
                    For i = 1 To NumPriorVals
                        Average += PriorDistProbs(i) * PriorDistVals(i)
                    Next
                    AverageFormatted = NumberFormatter.FormatValue(Average, SigDigits)
                    ' Only a flag of exactly 1 selects the custom value; 0 or any other number
                    ' falls back to the computed Average.
                    If CustomPowerParmFlag = 1 Then
                        ParmValue = CustomPowerParmValue
                    Else
                        ParmValue = Average
                    End If
                Case 1
                    ' NPriorParms decides how many numbered columns are averaged. Each case
                    ' repeats the same pattern with one more slot, so slots above NPriorParms keep
                    ' whatever values they already held.
                    Select Case NPriorParms
                        Case 2
                            Average1 = 0
                            Average2 = 0
                            ' One pass accumulates both columns against the shared PriorDistProbs
                            ' weights, so each PriorDistValsN read here must also be sized to at
                            ' least NumPriorVals.
                            For i = 1 To NumPriorVals
                                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                            Next
                            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits)
                            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits)
                            If CustomPowerParmFlag1 = 1 Then
                                ParmValue1 = CustomPowerParmValue1
                            Else
                                ParmValue1 = Average1
                            End If
                            If CustomPowerParmFlag2 = 1 Then
                                ParmValue2 = CustomPowerParmValue2
                            Else
                                ParmValue2 = Average2
                            End If
                        ' Keep cases 3 to 5 in step with the matching ComputeAverage overloads,
                        ' which perform the same steps but take a separate digit count for each
                        ' slot.
                        Case 3
                            Average1 = 0
                            Average2 = 0
                            Average3 = 0
                            For i = 1 To NumPriorVals
                                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                            Next
                            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits)
                            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits)
                            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits)
                            If CustomPowerParmFlag1 = 1 Then
                                ParmValue1 = CustomPowerParmValue1
                            Else
                                ParmValue1 = Average1
                            End If
                            If CustomPowerParmFlag2 = 1 Then
                                ParmValue2 = CustomPowerParmValue2
                            Else
                                ParmValue2 = Average2
                            End If
                            If CustomPowerParmFlag3 = 1 Then
                                ParmValue3 = CustomPowerParmValue3
                            Else
                                ParmValue3 = Average3
                            End If
                        Case 4
                            Average1 = 0
                            Average2 = 0
                            Average3 = 0
                            Average4 = 0
                            For i = 1 To NumPriorVals
                                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
                            Next
                            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits)
                            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits)
                            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits)
                            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits)
                            If CustomPowerParmFlag1 = 1 Then
                                ParmValue1 = CustomPowerParmValue1
                            Else
                                ParmValue1 = Average1
                            End If
                            If CustomPowerParmFlag2 = 1 Then
                                ParmValue2 = CustomPowerParmValue2
                            Else
                                ParmValue2 = Average2
                            End If
                            If CustomPowerParmFlag3 = 1 Then
                                ParmValue3 = CustomPowerParmValue3
                            Else
                                ParmValue3 = Average3
                            End If
                            If CustomPowerParmFlag4 = 1 Then
                                ParmValue4 = CustomPowerParmValue4
                            Else
                                ParmValue4 = Average4
                            End If
                        Case 5
                            Average1 = 0
                            Average2 = 0
                            Average3 = 0
                            Average4 = 0
                            Average5 = 0
                            For i = 1 To NumPriorVals
                                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
                                Average5 += PriorDistProbs(i) * PriorDistVals5(i)
                            Next
                            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits)
                            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits)
                            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits)
                            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits)
                            AverageFormatted5 = NumberFormatter.FormatValue(Average5, SigDigits)
                            If CustomPowerParmFlag1 = 1 Then
                                ParmValue1 = CustomPowerParmValue1
                            Else
                                ParmValue1 = Average1
                            End If
                            If CustomPowerParmFlag2 = 1 Then
                                ParmValue2 = CustomPowerParmValue2
                            Else
                                ParmValue2 = Average2
                            End If
                            If CustomPowerParmFlag3 = 1 Then
                                ParmValue3 = CustomPowerParmValue3
                            Else
                                ParmValue3 = Average3
                            End If
                            If CustomPowerParmFlag4 = 1 Then
                                ParmValue4 = CustomPowerParmValue4
                            Else
                                ParmValue4 = Average4
                            End If
                            If CustomPowerParmFlag5 = 1 Then
                                ParmValue5 = CustomPowerParmValue5
                            Else
                                ParmValue5 = Average5
                            End If
                        ' This case matches ComputeSixAverages, except that one SigDigits value
                        ' formats all six averages.
                        Case 6
                            Average1 = 0
                            Average2 = 0
                            Average3 = 0
                            Average4 = 0
                            Average5 = 0
                            Average6 = 0
                            For i = 1 To NumPriorVals
                                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
                                Average5 += PriorDistProbs(i) * PriorDistVals5(i)
                                Average6 += PriorDistProbs(i) * PriorDistVals6(i)
                            Next
                            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits)
                            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits)
                            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits)
                            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits)
                            AverageFormatted5 = NumberFormatter.FormatValue(Average5, SigDigits)
                            AverageFormatted6 = NumberFormatter.FormatValue(Average6, SigDigits)
                            If CustomPowerParmFlag1 = 1 Then
                                ParmValue1 = CustomPowerParmValue1
                            Else
                                ParmValue1 = Average1
                            End If
                            If CustomPowerParmFlag2 = 1 Then
                                ParmValue2 = CustomPowerParmValue2
                            Else
                                ParmValue2 = Average2
                            End If
                            If CustomPowerParmFlag3 = 1 Then
                                ParmValue3 = CustomPowerParmValue3
                            Else
                                ParmValue3 = Average3
                            End If
                            If CustomPowerParmFlag4 = 1 Then
                                ParmValue4 = CustomPowerParmValue4
                            Else
                                ParmValue4 = Average4
                            End If
                            If CustomPowerParmFlag5 = 1 Then
                                ParmValue5 = CustomPowerParmValue5
                            Else
                                ParmValue5 = Average5
                            End If
                            If CustomPowerParmFlag6 = 1 Then
                                ParmValue6 = CustomPowerParmValue6
                            Else
                                ParmValue6 = Average6
                            End If
                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Fills slot 1 only and leaves slots 2 to 6 and the unsuffixed slot untouched. Unlike
        ''' ComputeAverageByType it ignores PriorType and NPriorParms, so the caller sets the slot
        ''' count by choosing the overload.
        ''' </summary>
        Public Sub ComputeAverage(ByRef SigDigits1 As Integer)
            Average1 = 0
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            ' Example: with CustomPowerParmFlag1 = 1 and CustomPowerParmValue1 = 0.8, ParmValue1
            ' becomes 0.8, while Average1 and AverageFormatted1 still hold the weighted sum.
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
        End Sub

        ''' <summary>
        ''' Each SigDigitsN formats only its own average, so the columns can be shown with different
        ''' precision, e.g. SigDigits1 = 3 with SigDigits2 = 5.
        ''' </summary>
        Public Sub ComputeAverage(ByRef SigDigits1 As Integer, ByRef SigDigits2 As Integer)
            Average1 = 0
            Average2 = 0
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits2)
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
            If CustomPowerParmFlag2 = 1 Then
                ParmValue2 = CustomPowerParmValue2
            Else
                ParmValue2 = Average2
            End If
        End Sub

        ''' <summary>
        ''' Three-slot form of the same steps; slots 4 to 6 are not touched.
        ''' </summary>
        Public Sub ComputeAverage(ByRef SigDigits1 As Integer, ByRef SigDigits2 As Integer, ByRef SigDigits3 As Integer)
            Average1 = 0
            Average2 = 0
            Average3 = 0
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits2)
            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits3)
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
            If CustomPowerParmFlag2 = 1 Then
                ParmValue2 = CustomPowerParmValue2
            Else
                ParmValue2 = Average2
            End If
            If CustomPowerParmFlag3 = 1 Then
                ParmValue3 = CustomPowerParmValue3
            Else
                ParmValue3 = Average3
            End If
        End Sub

        ''' <summary>
        ''' Four-slot form of the same steps; slots 5 and 6 are not touched.
        ''' </summary>
        Public Sub ComputeAverage(ByRef SigDigits1 As Integer, ByRef SigDigits2 As Integer, ByRef SigDigits3 As Integer, ByRef SigDigits4 As Integer)
            Average1 = 0
            Average2 = 0
            Average3 = 0
            Average4 = 0
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits2)
            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits3)
            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits4)
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
            If CustomPowerParmFlag2 = 1 Then
                ParmValue2 = CustomPowerParmValue2
            Else
                ParmValue2 = Average2
            End If
            If CustomPowerParmFlag3 = 1 Then
                ParmValue3 = CustomPowerParmValue3
            Else
                ParmValue3 = Average3
            End If
            If CustomPowerParmFlag4 = 1 Then
                ParmValue4 = CustomPowerParmValue4
            Else
                ParmValue4 = Average4
            End If
        End Sub

        ''' <summary>
        ''' Five-slot form of the same steps; slot 6 is not touched.
        ''' </summary>
        Public Sub ComputeAverage(ByRef SigDigits1 As Integer, ByRef SigDigits2 As Integer, ByRef SigDigits3 As Integer, ByRef SigDigits4 As Integer, ByRef SigDigits5 As Integer)
            Average1 = 0
            Average2 = 0
            Average3 = 0
            Average4 = 0
            Average5 = 0
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
                Average5 += PriorDistProbs(i) * PriorDistVals5(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits2)
            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits3)
            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits4)
            AverageFormatted5 = NumberFormatter.FormatValue(Average5, SigDigits5)
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
            If CustomPowerParmFlag2 = 1 Then
                ParmValue2 = CustomPowerParmValue2
            Else
                ParmValue2 = Average2
            End If
            If CustomPowerParmFlag3 = 1 Then
                ParmValue3 = CustomPowerParmValue3
            Else
                ParmValue3 = Average3
            End If
            If CustomPowerParmFlag4 = 1 Then
                ParmValue4 = CustomPowerParmValue4
            Else
                ParmValue4 = Average4
            End If
            If CustomPowerParmFlag5 = 1 Then
                ParmValue5 = CustomPowerParmValue5
            Else
                ParmValue5 = Average5
            End If
        End Sub

        ''' <summary>
        ''' Named differently from the ComputeAverage overloads, but performs the same steps for all
        ''' six numbered slots, with a separate digit count for each.
        ''' </summary>
        Public Sub ComputeSixAverages(ByRef SigDigits1 As Integer, ByRef SigDigits2 As Integer, ByRef SigDigits3 As Integer, ByRef SigDigits4 As Integer, ByRef SigDigits5 As Integer, ByRef SigDigits6 As Integer)
            Average1 = 0
            Average2 = 0
            Average3 = 0
            Average4 = 0
            Average5 = 0
            Average6 = 0
            ' The same indexing rule applies: all six value columns and PriorDistProbs must reach
            ' index NumPriorVals.
            For i = 1 To NumPriorVals
                Average1 += PriorDistProbs(i) * PriorDistVals1(i)
                Average2 += PriorDistProbs(i) * PriorDistVals2(i)
                Average3 += PriorDistProbs(i) * PriorDistVals3(i)
                Average4 += PriorDistProbs(i) * PriorDistVals4(i)
                Average5 += PriorDistProbs(i) * PriorDistVals5(i)
                Average6 += PriorDistProbs(i) * PriorDistVals6(i)
            Next
            AverageFormatted1 = NumberFormatter.FormatValue(Average1, SigDigits1)
            AverageFormatted2 = NumberFormatter.FormatValue(Average2, SigDigits2)
            AverageFormatted3 = NumberFormatter.FormatValue(Average3, SigDigits3)
            AverageFormatted4 = NumberFormatter.FormatValue(Average4, SigDigits4)
            AverageFormatted5 = NumberFormatter.FormatValue(Average5, SigDigits5)
            AverageFormatted6 = NumberFormatter.FormatValue(Average6, SigDigits6)
            If CustomPowerParmFlag1 = 1 Then
                ParmValue1 = CustomPowerParmValue1
            Else
                ParmValue1 = Average1
            End If
            If CustomPowerParmFlag2 = 1 Then
                ParmValue2 = CustomPowerParmValue2
            Else
                ParmValue2 = Average2
            End If
            If CustomPowerParmFlag3 = 1 Then
                ParmValue3 = CustomPowerParmValue3
            Else
                ParmValue3 = Average3
            End If
            If CustomPowerParmFlag4 = 1 Then
                ParmValue4 = CustomPowerParmValue4
            Else
                ParmValue4 = Average4
            End If
            If CustomPowerParmFlag5 = 1 Then
                ParmValue5 = CustomPowerParmValue5
            Else
                ParmValue5 = Average5
            End If
            If CustomPowerParmFlag6 = 1 Then
                ParmValue6 = CustomPowerParmValue6
            Else
                ParmValue6 = Average6
            End If
        End Sub

        ''' <summary>
        ''' The caller's distName is wrapped, not the PriorDistName field, which this function
        ''' never reads. Type 0 returns the name unchanged; any other type
        ''' places it between two resource strings.
        ''' </summary>
        Public Function WrapDistName(ByVal distName As String) As String

            Dim Name As String = ""

            ' The branch tests PriorDistType, not PriorType, so naming and averaging can follow
            ' different codes.
            If PriorDistType = 0 Then
                Name = distName
            Else
                Name = StringTable.GetResourceString(1424349) + distName + StringTable.GetResourceString(39297)
            End If

            Return Name

        End Function

        ''' <summary>
        ''' Returns an empty prefix when PriorDistType is 0 and a resource string otherwise. Its
        ''' resource id differs from the one WrapDistName places in front, so GetNamePrefix + name +
        ''' GetNameSuffix need not equal WrapDistName(name).
        ''' </summary>
        Public Function GetNamePrefix() As String
            Dim prefix As String = ""
            If PriorDistType = 0 Then
                prefix = ""
            Else
                prefix = StringTable.GetResourceString(301300)
            End If

            Return prefix
        End Function

        ''' <summary>
        ''' Mirrors GetNamePrefix for the trailing text, with the same PriorDistType 0 test and a
        ''' resource id different from WrapDistName's trailing one.
        ''' </summary>
        Public Function GetNameSuffix() As String
            Dim suffix As String = ""
            If PriorDistType = 0 Then
                suffix = ""
            Else
                suffix = StringTable.GetResourceString(1424354)
            End If

            Return suffix
        End Function

        ''' <summary>
        ''' Turns the PriorDistName template into display text by filling numbered placeholders,
        ''' then stores the result in PriorDistNameFull and also returns it. Callers that read the
        ''' field must call this again after changing the template or the parameters.
        ''' </summary>
        Public Function BuildFullDistName() As String
            Dim i As Integer
            Dim placeholder, valueText As String

            ' Replacements work on a local copy, so the template field stays intact and the
            ' function can be called again after the parameters change.
            Dim Name As String = PriorDistName
            Select Case PriorDistType

                ' Type 12 fills each placeholder with a column name from ColName rather than a
                ' number, so ColName needs entries 1 through NPriorParms.
                Case 12
                    For i = 1 To NPriorParms
                        ' Each placeholder is the resource text followed by the parameter number,
                        ' so parameter 2 is found by searching for that text with 2 appended.
                        placeholder = StringTable.GetResourceString(271078) + i.ToString
                        Name = NumberFormatter.ReplaceText(Name, placeholder, ColName(i))
                    Next

                ' Type 0 ignores both the template and the parameters and yields one fixed
                ' resource string.
                Case 0
                    Name = StringTable.GetResourceString(1424361)

                Case Else
                    ' Every other type substitutes numeric parameters; with NPriorParms 0 the loop
                    ' is skipped and the template comes back unchanged.
                    For i = 1 To NPriorParms
                        placeholder = StringTable.GetResourceString(271078) + i.ToString
                        ' Double.ToString uses the current culture and default formatting, so 0.5
                        ' may appear as 0,5, and no SigDigits rounding applies here.
                        valueText = PriorParmsDbl(i).ToString
                        Name = NumberFormatter.ReplaceText(Name, placeholder, valueText)
                    Next
            End Select
            PriorDistNameFull = Name
            Return Name
        End Function


    End Structure
End Module
