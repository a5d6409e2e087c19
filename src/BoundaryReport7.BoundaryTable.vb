' Writes a table of boundaries into a report output object. Each look from 1 to lookCount becomes
' one row, built by turning stored z-bounds into tail probabilities. looks(0) supplies the design
' type (GSDesign) and the direction (AlternativeHypo), which choose the columns and the tail used
' for each bound. looks(designIndex) supplies the bound sets, the information values and the
' maximum information shown in the heading. A title, subheadings and design-specific column
' headings are written once, before the first row, and ApplyReportSettings is called last on the
' whole output. Some design types set AlternativeHypo to 2 on looks(0), so the call changes the
' caller's array.
Imports Pass2023

Partial Module BoundaryReport7
    ''' <summary>
    ''' Every parameter is ByRef. After the call, rowCount holds the number of loop passes:
    ''' lookCount when it is at least 1, otherwise 0. cells holds the 21-element array from the last
    ''' row, and looks(0) keeps any change made to AlternativeHypo. Bound and information arrays are
    ''' read at indexes 1 through lookCount, so each needs at least lookCount + 1 elements.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, _
ByRef looks() As DesignModel.LookType, _
ByRef rulers() As PanelObjects.RulerType, _
ByRef infiniteBound As Double, ByRef maxInfoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, _
ByRef probFormat As String, ByRef boundFormat As String, ByRef cells() As Object, _
ByRef output As PanelObjects.HeType)

        ' Put in front of every information cell. A String left at Nothing acts as an empty string
        ' with the & operator, so the information text appears unchanged.
        Dim prefix As String
        ' Holds each bound read from a bound set before it is tested for infinity and turned into
        ' a probability.
        Dim boundZ As Double
        ' Reset so rowCount counts only this table's rows, and so the heading test is true on the
        ' first pass.
        rowCount = 0
        ' Set to 1 once the heading is written, so the heading block cannot run again.
        Dim headerShown As Integer = 0
        ' Sets the first cumulative entry of the BE set on looks(designIndex) to zero before any
        ' look is processed. No other code in this method reads LoSpentCum.
        looks(designIndex).BE.LoSpentCum(0) = 0
        ' The loop runs from 1 to lookCount inclusive. With lookCount below 1 the body never runs:
        ' there are no heading and no rows, and only ApplyReportSettings is called.
        For look As Integer = 1 To lookCount
            ' True only on the first pass, because both values are nonzero after it. Or evaluates
            ' both sides, which is harmless for these Integers.
            If rowCount = 0 Or headerShown = 0 Then
                headerShown = 1
                ' Title, subheadings and column headings are all written before the first row is
                ' appended.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
                ' The maximum information is read from looks(designIndex), with designIndex also
                ' used as the index into InfoMaxVal, and is formatted with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, _
                    NumberFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                ' PrepareLook gets looks(0) and the output between the direction subheading and
                ' the next one.
                DesignModel.PrepareLook(looks(0), output)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, output, 3)
                ' Column headings depend on looks(0).GSDesign. Two-bound cases write two heading
                ' rows and four-bound cases write three. Each case matches the cells appended for
                ' it in the second Select below. If no case matches, there are no headings and no
                ' rows, but rowCount still counts every look.
                Select Case looks(0).GSDesign
                    Case Enums._GSample.AHWithNullSuccess
                        ' Heading rows for the one-bound layout: the look number, one probability
                        ' column and the information column.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, output)
                    Case Enums._GSample.SelHighWithNullSuccess, Enums._GSample.SelLowWithNullSuccess
                        ' Compared against the literal 2. Setting AlternativeHypo here, before any
                        ' row is built, means the row code on this first pass already sees the
                        ' forced direction.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Heading rows for the two-bound layout: the look number, two probability
                        ' columns and the information column.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, output)
                    Case Enums._GSample.AHWithExcludedSuccess
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                    Case Enums._GSample.SelHighAHexcSucc, Enums._GSample.SelLowAHexcSucc
                        ' Compared against the literal 5. The forced value decides which of the
                        ' two direction-specific heading rows below is written.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1950315), 0, output)
                        ' The middle heading row depends on direction, because the rows read
                        ' different bound sides for direction 2 than for any other value.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        End If
                        ' The last heading row names the four bound columns and the information
                        ' column of the four-bound layout.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Same heading rows as the AHWithExcludedSuccess case. AlternativeHypo is not
                    ' forced here, so the caller's direction is used.
                    Case Enums._GSample.SelHighWSExclSucc
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                    Case Enums._GSample.SelHighAHexcSelHigh, Enums._GSample.SelLowAHexcSelLow
                        ' Unlike the two cases above, this test uses the enum member instead of a
                        ' literal.
                        If looks(0).GSDesign = Enums._GSample.SelHighAHexcSelHigh Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1950315), 0, output)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                End Select
            End If
            ' Counts this look as a row before its cells are built, whether or not any case below
            ' matches.
            rowCount = rowCount + 1
            ' ReDim without Preserve gives a fresh array with indexes 0 to 20 for each look, so no
            ' value from an earlier row can appear in this one. Only indexes 0 to 7 are filled.
            ReDim cells(20)

            ' Chooses the row layout from the same GSDesign as the heading Select, so the case
            ' lists of the two Selects must stay in step.
            Select Case looks(0).GSDesign
                Case Enums._GSample.AHWithNullSuccess
                    ' Inside With, .BE and .InfoPropsAct refer to looks(designIndex), while design
                    ' and direction are always read from looks(0). When designIndex is 0 these are
                    ' the same element.
                    With looks(designIndex)
                        cells(0) = look.ToString()
                        ' Direction 2 reads the upper bound and reports its upper tail. Any other
                        ' value reads the lower bound and reports its lower tail.
                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            ' The test is exact equality with plus or minus infiniteBound. When it
                            ' holds, the cell shows the fixed constant -1.7E+308 formatted with
                            ' boundFormat instead of a probability.
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                ' Upper tail: if NormalCdf2(boundZ) returns 0.975, the cell shows
                                ' 1 - 0.975 = 0.025 in probFormat. 1.0! is a Single, but the
                                ' subtraction widens to Double.
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                ' Lower tail: the CDF value is shown directly, so a return of
                                ' 0.025 prints as 0.025.
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If
                        ' In the one-bound layout, the information value for this look goes in
                        ' column 3.
                        cells(3) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                        ' cells(1) is skipped. Only columns 0, 2 and 3 are passed, matching the
                        ' three heading columns.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, output, "", 0)

                    End With
                Case Enums._GSample.SelHighWithNullSuccess, Enums._GSample.SelLowWithNullSuccess

                    With looks(designIndex)
                        cells(0) = look.ToString()

                        ' The same forcing as in the heading block. Repeating it on every row
                        ' leaves AlternativeHypo at 2 on later passes as well.
                        If looks(0).GSDesign = Enums._GSample.SelHighWithNullSuccess Then
                            looks(0).AlternativeHypo = 2

                        End If

                        ' Direction 2 pairs the upper BE bound with the lower BH bound. Otherwise
                        ' the lower BE bound is paired with the upper BH bound. Each bound's tail
                        ' follows its own side.
                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                ' The lower BH bound uses the lower tail, so NormalCdf2 is shown
                                ' without subtraction.
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If

                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                ' The Integer 1 gives the same Double result as 1.0! elsewhere,
                                ' because the subtraction widens to Double.
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If
                        cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                        ' The two-bound layout passes columns 0, 2, 3 and 4, with information in
                        ' column 4.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)

                    End With
                ' Pairs the BE bound with the BFE bound instead of BH.
                Case Enums._GSample.AHWithExcludedSuccess

                    With looks(designIndex)
                        cells(0) = look.ToString()

                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' Here the lower BFE bound is converted with the upper tail, 1 -
                            ' NormalCdf2, so both cells in this branch are upper-tail
                            ' probabilities.
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' In this branch the upper BFE bound is shown as the plain CDF value,
                            ' so both cells are lower-tail probabilities.
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If
                        cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)

                    End With
                ' The four-bound layout fills BE, BFE, BH and BFH into columns 2, 3, 5 and 6, and
                ' puts information in column 7.
                Case Enums._GSample.SelHighAHexcSucc, Enums._GSample.SelLowAHexcSucc

                    With looks(designIndex)
                        cells(0) = look.ToString()

                        If looks(0).GSDesign = Enums._GSample.SelHighAHexcSucc Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ' With direction 2, BE and BFE are shown as upper tails and BH and BFH as
                        ' lower tails. The else branch does the reverse for all four.
                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' The lower BH bound is shown as its lower-tail CDF value.
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' The upper BFH bound is also shown as the plain CDF value, like the
                            ' lower BH bound above.
                            boundZ = .BFH.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            ' BE and BFE are shown as plain CDF values here, whichever side each
                            ' bound is read from.
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' BH and BFH are shown as upper tails here: an upper BH bound whose
                            ' CDF is 0.9 prints as 0.1.
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFH.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If
                        cells(7) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                        ' Columns 1 and 4 stay Nothing and are not passed. The six values passed
                        ' match the heading columns.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, output, "", 0)
                    End With
                ' The row logic matches the AHWithExcludedSuccess case. AlternativeHypo is not
                ' forced, so the caller's direction decides the bound sides.
                Case Enums._GSample.SelHighWSExclSucc

                    With looks(designIndex)
                        cells(0) = look.ToString()

                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else

                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If

                        End If

                        ' The information value goes in column 4, after the two bound columns.
                        cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)

                    End With
                ' Same row logic as the SelHighAHexcSucc case. The only difference is that the
                ' direction is forced only for SelHighAHexcSelHigh.
                Case Enums._GSample.SelHighAHexcSelHigh, Enums._GSample.SelLowAHexcSelLow

                    With looks(designIndex)
                        cells(0) = look.ToString()

                        If looks(0).GSDesign = Enums._GSample.SelHighAHexcSelHigh Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ' Direction 2 shows BE and BFE as upper tails and BH and BFH as lower
                        ' tails. The else branch reverses each.
                        If looks(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFH.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            ' In this branch, BE and BFE are shown as plain CDF values.
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' BH and BFH are shown as upper tails, computed as 1 minus the CDF.
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = .BFH.LoBndZ(look)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, boundFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0! - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        ' The information value is in column 7, as in the other four-bound layout.
                        cells(7) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)

                        ' The same six columns as the heading rows written for this case on the
                        ' first pass.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, output, "", 0)
                    End With
            End Select
        Next look

        ' Runs once after the loop, even when no row was written, and applies fixed layout, format
        ' and precision arguments to the whole output.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
            ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
