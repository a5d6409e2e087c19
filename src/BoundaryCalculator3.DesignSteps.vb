Partial Module BoundaryCalculator3

    ''' <summary>
    ''' Picks how many WriteSpentRows passes to run, and with which section, from the design of the first
    ''' look. GSDesign values outside 1 to 9 write nothing.
    ''' </summary>
    Private Sub ApplyDesignStep(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef tableMode As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        'lookIndex: the look whose values are written
        Dim section As Integer
        ' Only looks(0) is read, so looks must hold at least one element or this throws. Later
        ' elements never change the choice.
        Select Case looks(0).GSDesign
            Case 1
                '   Incidence Rates for a Single Group
                'X1 values in Group 1, X2 values in Group 2
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                '   Incidence Rates for Two Groups
                'X1 values in Group 1, X2 values in Group 2
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' tableMode = 0 gives two passes, section = 1 then section = 2. Any other tableMode gives only the section
                ' = 1 pass. Cases 6 and 9 follow the same rule.
                If tableMode = 0 Then
                    '   Incidence Rates for both Fixed Followup and Fixed Sample Trial
                    'X1 values in Group 1, X2 values in Group 2
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    ' All arguments are passed ByRef, so this second pass sees whatever the first
                    ' pass left in the formats, rowValues, rulers and counters. Swapping
                    ' the two calls can change the output.
                    section = 2
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else
                    '   Incidence Rates for both Fixed Followup and Fixed Sample Trial
                    'X1 values in Group 1, X2 values in Group 2
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If

            Case 4
                '   Difference between Incidence Rates
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                '   Ratio of Incidence Rates
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Same two-pass rule as case 3.
                If tableMode = 0 Then
                    '   Difference between Incidence Rates based on fixed follow-up
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    section = 2
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else
                    '   Difference between Incidence Rates based on fixed follow-up
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If
            Case 7
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                '   One-Group Log-Rank for Comparing Survival Functions
                section = 0
                WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Same two-pass rule as case 3.
                If tableMode = 0 Then
                    '   One-Group Log-Rank for Comparing a Survival Function to a Fixed Rate
                    'X1 values in Group 1
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    section = 2
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else
                    '   One-Group Log-Rank for Comparing Survival Functions
                    'X1 values in Group 1
                    section = 1
                    WriteSpentRows(section, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If
        End Select

    End Sub

End Module
