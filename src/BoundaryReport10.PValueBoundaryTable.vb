' Writes a stage-by-stage table of boundary tail probabilities into the report object, one row per
' stage from 1 to stageCount. On the first pass it writes a title, subheadings and two
' column-heading rows. The heading layout is picked by looks(0).GSDesign, and the same Select on
' GSDesign later picks the row layout, so the column count of each heading row matches the values
' appended per row. The bound z-values are read from the BE, BH, BFE and BFH members of
' looks(lookIndex). Each finite z becomes a probability through NormalCdf2, and each infinite one
' becomes a sentinel shown with infiniteFormat. Layout settings are applied to the report once
' after all rows are written.
Partial Module BoundaryReport10
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef infoFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef propFormat As String, ByRef probFormat As String, ByRef infiniteFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String

        ' rowCount is ByRef, so the caller sees the count of rows handled. That count equals
        ' stageCount when stageCount is at least 1, and stays 0 when the loop does not run.
        rowCount = 0
        ' Together with rowCount, this flag limits the heading block to the first stage. After
        ' stage 1, rowCount is 1 and headerDone is 1, so the Or condition is false from then on.
        Dim headerDone As Integer = 0
        ' Element 0 of LoSpentCum in looks(lookIndex) is zeroed before any stage is written.
        ' Nothing else in this routine reads or writes LoSpentCum.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' If stageCount is 0 or negative, the loop body never runs: no title, no headings and no
        ' rows are written, but ApplyReportSettings below still runs.
        Dim loopTo As Integer = stageCount
        For stage As Integer = 1 To loopTo
            ' Both counters are 0 only on the first iteration, because each iteration ends with
            ' rowCount incremented. So the title and headings are written exactly once, above
            ' stage 1's row.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' The title, subheadings and heading rows are all pushed through ArgumentBridge
                ' into report, in the order they should appear.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                Dim label As String = StringTable.GetResourceString(1941573)
                Dim labelIndent As Integer = 0
                ' The maximum is taken from element lookIndex of InfoMaxVal on looks(lookIndex)
                ' and formatted with infoFormat for the subheading's value text.
                Dim maxText As String = NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat)
                ArgumentBridge.AddFirstSubheading(label, labelIndent, maxText, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook receives looks(0) and the report between two subheading calls, so
                ' any output it adds sits between the alternative-hypothesis subheading and the
                ' next one.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)

                ' The design code is always read from looks(0), even though the bound values come
                ' from looks(lookIndex). Codes outside 1 to 9 match no Case, so no heading rows
                ' are written.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Design 1 gets two heading rows of three cells each. That matches the
                        ' three values (stage, one probability, information proportion) appended
                        ' per row below.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on looks(0), and the change
                        ' persists after this routine returns. The heading choice here and the row
                        ' branch below then both follow the upper-bound path; design 3 keeps
                        ' whatever AlternativeHypo already holds.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Designs 2, 3, 4 and 7 use four heading cells per row, matching the four
                        ' values appended for their data rows.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5, 6, 8 and 9 add an extra heading row first. The middle heading
                        ' row then depends on AlternativeHypo, which design 5 (and 8 below) has
                        ' just forced to 2.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        ' The two branches write different middle-row heading text, in the same
                        ' column positions, for the two hypothesis directions.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ' This final heading row has six cells, matching the six values appended
                        ' per row for designs 5, 6, 8 and 9.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If

            ' The count increases even when GSDesign matches no Case below and no row is appended,
            ' so rowCount counts stages rather than rows actually written.
            rowCount = rowCount + 1
            ' Each stage gets a fresh 21-slot array, so no value from the previous stage's row can
            ' leak into this one. Because cells is ByRef, the caller ends up holding the last
            ' stage's array. Only some slots are filled, and only those are passed to
            ' AppendNumberedValues.
            ReDim cells(20)

            ' This Select mirrors the heading Select above, so each design's row has the same
            ' number of values as its heading rows.
            Select Case looks(0).GSDesign
                Case 1
                    ' The stage number is stored as text in slot 0, which becomes the row's first
                    ' column.
                    cells(0) = stage.ToString()

                    ' With AlternativeHypo 2, the one probability column comes from the high bound
                    ' as an upper tail. Otherwise it comes from the low bound as a lower tail.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        ' A z exactly equal to plus or minus infiniteZ is treated as no bound.
                        ' Instead of a probability, the fixed value -1.7E+308 is formatted with
                        ' infiniteFormat, so how such cells appear is up to that format string.
                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            ' The upper tail is 1 minus NormalCdf2(z). For example, if NormalCdf2
                            ' returns 0.975 for the high-bound z, the cell shows 0.025 formatted
                            ' with probFormat.
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            ' The lower tail is NormalCdf2(z) itself. For example, a return of
                            ' 0.025 is shown directly as 0.025.
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    ' The information proportion for this stage comes from InfoPropsAct(stage) and
                    ' is formatted with propFormat. It is joined to prefix, which this routine
                    ' declares but never assigns.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ' Slot 1 is skipped, so the appended row holds slots 0, 2 and 3 in that order.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = stage.ToString()
                    ' The same forcing as in the heading block is repeated here on every stage.
                    ' Design 2 therefore always takes the AlternativeHypo 2 branch, even on stages
                    ' after the first.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                    ' The first probability column comes from the BE bounds and the second from
                    ' the BH bounds, with upper and lower sides swapped between the two branches.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' The same z variable is reused for the second bound. The infinity check
                        ' is repeated for it, so each cell is checked on its own.
                        z = looks(lookIndex).BH.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        ' When AlternativeHypo is not 2, BE's low bound gives a lower tail in slot
                        ' 2, and BH's high bound gives an upper tail in slot 3.
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' For BH's high bound, the upper tail 1 minus NormalCdf2(z) is used. For
                        ' example, a return of 0.9 shows 0.1.
                        z = looks(lookIndex).BH.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    ' Here the information proportion goes in slot 4, after the two probability
                    ' columns.
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ' The appended values are slots 0, 2, 3 and 4, matching the four heading cells
                    ' written for designs 2 and 3.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    cells(0) = stage.ToString()

                    ' Design 4 reads its second column from BFE rather than BH. AlternativeHypo is
                    ' not forced here, so its value comes from looks(0) as it stood.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' Unlike the BH case, the BFE low bound on this branch is also passed
                        ' through 1 minus NormalCdf2.
                        z = looks(lookIndex).BFE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    ' The row layout matches designs 2 and 3: stage, two probabilities and the
                    ' information proportion in slot 4.
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    cells(0) = stage.ToString()
                    ' Design 5 is forced onto the AlternativeHypo 2 branch, as in the heading
                    ' block. Design 6 uses the stored direction.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                    ' Four bound columns are filled, in order: BE and BFE in slots 2 and 3, then
                    ' BH and BFH in slots 5 and 6. Slot 4 stays empty.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' On this branch, BH's low bound is a lower tail (NormalCdf2 directly) and
                        ' BFH's high bound is also taken as NormalCdf2 directly.
                        z = looks(lookIndex).BH.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' Slot 6 uses BFH's high bound, and the same infinite-sentinel rule
                        ' applies when z equals plus or minus infiniteZ.
                        z = looks(lookIndex).BFH.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        ' When AlternativeHypo is not 2, BE's low bound and BFE's high bound fill
                        ' slots 2 and 3 as lower tails (NormalCdf2 directly).
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        ' BH's high bound and BFH's low bound fill slots 5 and 6 as upper tails,
                        ' each computed as 1 minus NormalCdf2(z).
                        z = looks(lookIndex).BH.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFH.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    ' For six-column designs, the information proportion moves to slot 7, after
                    ' slots 5 and 6.
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ' The appended values are slots 0, 2, 3, 5, 6 and 7, which gives the six
                    ' values matching the last heading row for designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                Case 7
                    cells(0) = stage.ToString()

                    ' Design 7 builds the same BE and BFE two-column row as design 4, with the
                    ' direction taken from looks(0).AlternativeHypo as it stands.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 8, 9
                    cells(0) = stage.ToString()
                    ' Design 8 is forced onto the AlternativeHypo 2 branch, and design 9 keeps the
                    ' stored value. The rest of this case builds the same four-bound row as
                    ' designs 5 and 6.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                    ' Slots 2, 3, 5 and 6 take BE, BFE, BH and BFH, in the same order and with the
                    ' same tail choices as designs 5 and 6.
                    If looks(0).AlternativeHypo = 2 Then
                        Dim z = looks(lookIndex).BE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BH.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFH.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    Else
                        Dim z = looks(lookIndex).BE.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFE.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(CDbl(DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BH.HiBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If

                        z = looks(lookIndex).BFH.LoBndZ(stage)

                        If z = infiniteZ Or z = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(CDbl(-1.7E+308), infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(CDbl(1.0 - DistributionFunctions.NormalCdf2(z)), probFormat)
                        End If
                    End If

                    ' The information proportion for this stage again goes in slot 7, after the
                    ' four bound columns.
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), propFormat)
                    ' The appended values are slots 0, 2, 3, 5, 6 and 7, which gives six values to
                    ' match this design's six-cell heading row.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            End Select
        Next stage

        ' Layout settings are applied once, after the loop, so they cover the title, the headings
        ' and every appended row. This call still runs when no rows were written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
