' Picks which sections of the spent report to write, based on the design number in the first look
' and the chart mode, and hands every argument on unchanged to WriteSpentReport. Designs 1, 2, 4,
' 5, 7 and 8 write section 0 once. Designs 3, 6 and 9 write section 1, and then section 2 only
' when chartMode is 0. Any other design number writes nothing.
Partial Module BoundaryReport5

    ''' <summary>
    ''' Only looks(0) is read here, so an empty looks array throws before anything is written. Every
    ''' parameter is passed ByRef to WriteSpentReport, so whatever the first call leaves in
    ''' rowIndex, startRow or the arrays is what a second call starts from.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef reportIndex As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef startRow As Integer, ByRef chartMode As Integer, ByRef value As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef items() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heType As PanelObjects.HeType)

        Dim section As Integer

        ' A GSDesign value outside 1 to 9, including 0, matches no Case and returns without
        ' writing a section.
        Select Case looks(0).GSDesign
            Case 1
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
            Case 2
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
            Case 3
                ' Only an exact 0 writes two sections; any other chartMode, negative ones
                ' included, takes the Else branch and writes section 1 alone.
                If chartMode = 0 Then
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                    ' Section 2 must follow section 1 because both calls share the same ByRef
                    ' variables. For example, design 3 with chartMode 0 calls with section 1 and
                    ' then section 2 in that order.
                    section = 2
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                Else
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                End If

            ' Design 4 takes the same single section 0 path as designs 1 and 2.
            Case 4
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)

            Case 5
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)

            Case 6
                ' Design 6 follows the same two-section rule as design 3.
                If chartMode = 0 Then
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                    section = 2
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                Else
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                End If

            Case 7
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)

            Case 8
                section = 0
                WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
            Case 9
                ' Design 9 repeats the rule of designs 3 and 6. With chartMode 1 it writes only
                ' section 1, and with chartMode 0 it writes sections 1 and 2.
                If chartMode = 0 Then
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)

                    section = 2
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                Else
                    ' Reached for any nonzero chartMode, so no section 2 is written for design 9
                    ' here.
                    section = 1
                    WriteSpentReport(section, reportIndex, rowIndex, looks, startRow, chartMode, value, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, items, rulers, heType)
                End If
        End Select

    End Sub


End Module
