' Builds a report table of stopping boundaries with one row per look. WriteBoundaryReport writes
' the title and subheadings once and picks the column headings from the design code of looks(0).
' Then, for each look from 1 to lookCount, it scales and formats the matching bound arrays of
' looks(lookIndex) through DesignModel.FormatBound and NumberFormatter.FormatValue and appends the
' cells through ArgumentBridge. Layout settings are applied only after all rows exist. The routine
' also writes back into looks: it zeroes one cumulative entry and, for design codes 2, 5 and 8,
' sets AlternativeHypo to 2.
Partial Module BoundaryCalculator4

    ''' <summary>
    ''' Takes the design code, hypothesis direction and hypothesis text from looks(0), and the bound
    ''' values, information maximum and proportions from looks(lookIndex). Per-look arrays are read
    ''' at indexes 1 through lookCount, so each must hold at least lookCount + 1 elements. rowCount
    ''' is reset here and on return equals the number of loop passes: lookCount when it is positive,
    ''' 0 otherwise. rowValues is reallocated on every pass, so the caller's contents are discarded.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef extraFormat As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef table As PanelObjects.HeType)

        Dim prefix As String

        rowCount = 0

        ' Together with rowCount this flag makes the header block run once, because after the
        ' first pass both values are nonzero and later looks only append rows.
        Dim headerWritten As Integer = 0
        Dim subheading As String

        ' Sets index 0 of the cumulative spent array of bound set E on looks(lookIndex) to zero
        ' before any row is produced; the loop below never reads it.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' Looks are numbered from 1. With lookCount of 0 or less the body never runs, so no title,
        ' headings or rows are written and only the layout step after the loop touches the table.
        For lookNo As Integer = 1 To lookCount

            If (rowCount = 0) Or (headerWritten = 0) Then
                headerWritten = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, table)

                subheading = StringTable.GetResourceString(1941573)
                ' Shows the maximum information of looks(lookIndex), taken at position lookIndex
                ' of its own array and formatted with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(subheading, 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, table, 3)

                ' The hypothesis text comes from looks(0), not from looks(lookIndex).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, table, 3)

                'GS Design
                DesignModel.PrepareLook(looks(0), table)
                ' These column headings must match the row layout chosen by the same design code
                ' in the second Select below. Code 1 gives three columns; codes 2, 3, 4 and 7 give
                ' four; codes 5, 6, 8 and 9 give six. Every layout starts with the look number and
                ' ends with the proportion column. A code outside 1 to 9 writes no headings here
                ' and appends no rows below, though rowCount still grows.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Two heading rows of three labels each: look number, one bound and
                        ' proportion.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, table)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, table)
                    Case 2, 3
                        ' Codes 2, 5 and 8 set AlternativeHypo to 2 before any heading or row
                        ' depends on it, and the change stays in looks(0) after this call returns.
                        If (looks(0).GSDesign = 2) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, table)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, table)
                    Case 5, 6
                        ' Code 5 forces direction 2 here, while code 6 keeps the caller's
                        ' direction.
                        If (looks(0).GSDesign = 5) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, table)
                        ' The heading pair swaps with direction so that it matches the Hi/Lo order
                        ' the rows pick for the four bound columns.
                        If (looks(0).AlternativeHypo = 2) Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, table)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, table)
                    Case 8, 9
                        ' Codes 8 and 9 repeat the headings of 5 and 6, and code 8 forces
                        ' direction 2 in the same way as code 5.
                        If (looks(0).GSDesign = 8) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, table)
                        If (looks(0).AlternativeHypo = 2) Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, table)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, table)
                End Select
            End If

            rowCount = rowCount + 1

            ' Each pass gets a fresh 21-element array (indexes 0 to 20). Only index 0 and indexes
            ' from 2 up are filled; index 1 stays Nothing and is never passed on.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = lookNo.ToString()
                    ' AlternativeHypo of 2 selects the high bound of E, and any other value
                    ' selects the low bound.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                    End If
                    ' The proportion cell is prefix joined to the formatted actual information
                    ' proportion of this look.
                    rowValues(3) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, table, "", 0)
                Case 2, 3
                    rowValues(0) = lookNo.ToString()
                    ' Repeats the override from the header block, so code 2 always takes the first
                    ' branch. For example, look 3 under code 2 gives the cells "3", scaled
                    ' BE.HiBndZ(3), scaled BH.LoBndZ(3) and the proportion.
                    If (looks(0).GSDesign = 2) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                    End If
                    rowValues(4) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                Case 4
                    rowValues(0) = lookNo.ToString()
                    ' Code 4 keeps the caller's direction. BE and BFE are always read in opposite
                    ' senses: high with low, or low with high.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                    End If
                    rowValues(4) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                Case 5, 6
                    rowValues(0) = lookNo.ToString()
                    If (looks(0).GSDesign = 5) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Four bounds in the fixed order E, FE, H, FH, each flipping between Hi and Lo
                    ' with the direction. E and FE take opposite senses, and so do H and FH.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(lookNo), boundScale), boundFormat)
                    End If
                    rowValues(6) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ' Six cells in the same order as the six column headings written in the header
                    ' block.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, table, "", 0)
                Case 7
                    rowValues(0) = lookNo.ToString()
                    ' Same selection as code 4: E and FE in opposite senses, with no override of
                    ' the direction.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                    End If
                    rowValues(4) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                Case 8, 9
                    rowValues(0) = lookNo.ToString()
                    ' Mirrors codes 5 and 6, with code 8 forcing direction 2 before the branch.
                    If (looks(0).GSDesign = 8) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(lookNo), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(lookNo), boundScale), boundFormat)
                    End If
                    rowValues(6) = (prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat))
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, table, "", 0)
            End Select
        Next lookNo

        ' Called once after the loop, so the centred layout and spacing values cover every row
        ' appended above.
        ArgumentBridge.ApplyReportSettings(table, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
