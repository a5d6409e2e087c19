' Turns small integer selectors into other integer codes, and fills fixed slots of a caller-owned
' string array with the strings that a PanelBuilder.PanelContext returns. Each Fill routine picks
' a group of rows by its mode argument, looks up display text with StringTable.GetResourceString,
' and stores each panel call's result at a hard-coded index. Slots a routine does not write keep
' whatever they held. FillBaseRows and FillStateRows both write indices 232, 233 and 235, so
' whichever runs later decides those slots.
Imports Pass2023.Enums

Partial Module LayoutBuilder5

    ''' <summary>
    ''' Swaps codes 2 and 3 and passes 0, 1 and 4 through, so an input of 2 gives 3. Any other value
    ''' reaches End Function and yields the Integer default 0, the same result as input 0.
    ''' </summary>
    Public Function MapObjectToCode(ByRef value As Object) As Integer
        Select Case value
            Case 0 : Return 0
            Case 1 : Return 1
            Case 2 : Return 3
            Case 3 : Return 2
            Case 4 : Return 4
        End Select
    End Function
    ''' <summary>
    ''' Maps 1 to 2 and 2 to 3. Input 0 and any unmatched value both return 0.
    ''' </summary>
    Public Function MapObjectToLegacyCode(ByRef value As Object) As Integer
        Select Case value
            Case 0 : Return 0
            Case 1 : Return 2
            Case 2 : Return 3
        End Select
    End Function
    ''' <summary>
    ''' Only mode 0 writes anything; it fills indices 232 to 237 as two header, check box and range
    ''' input groups, so rows needs an upper bound of at least 237. Both range inputs receive width
    ''' minus 10, so a width of 200 passes 190.
    ''' </summary>
    Public Sub FillBaseRows(ByVal mode As Integer, ByVal width As Integer, ByRef rows() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case mode
            Case 0
                rows(232) = panel.AddHeader(StringTable.GetResourceString(1221374))
                rows(233) = panel.AddCheckBox(StringTable.GetResourceString(1221483), 0, 5621, StringTable.GetResourceString(1221653), 0)
                rows(234) = panel.AddRangeInput(_RangeType.HR, StringTable.GetResourceString(1221666), StringTable.GetResourceString(320610), 1773, 5623, "", 270, 0, width - 10)
                rows(235) = panel.AddHeader(StringTable.GetResourceString(1221705))
                rows(236) = panel.AddCheckBox(StringTable.GetResourceString(1221855), 0, 5622, StringTable.GetResourceString(1222049), 0)
                rows(237) = panel.AddRangeInput(_RangeType.HR, StringTable.GetResourceString(1222062), StringTable.GetResourceString(320610), 1773, 5624, "", 270, 0, width - 10)
        End Select

    End Sub

    ''' <summary>
    ''' Mode 0 and unlisted modes leave rows unchanged. Mode 2 writes 231, 233 and 235 but not 232
    ''' or 234, which keep their earlier contents.
    ''' </summary>
    Public Sub FillStateRows(ByVal mode As Integer, ByVal width As Integer, ByRef rows() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case mode
            Case 0
            Case 1
                rows(231) = panel.AddHeader(StringTable.GetResourceString(819895))
                rows(232) = panel.BuildToolButton(_ToolButton.StdDev)
                rows(233) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 5530, "", 270, 0, 154)
            Case 2
                rows(231) = panel.AddHeader(StringTable.GetResourceString(1222105))
                rows(235) = panel.AddCheckBox(StringTable.GetResourceString(1222182), 0, 5557, StringTable.GetResourceString(1222358), 0)
                rows(233) = panel.AddRangeInput(_RangeType.HR, StringTable.GetResourceString(1222371), StringTable.GetResourceString(320610), 1773, 5556, "", 270, 0, 108)
            ' Modes 3 and 4 write the same range input to index 16; mode 3 also adds a header,
            ' tool button and range input at 227 to 229.
            Case 3
                rows(227) = panel.AddHeader(StringTable.GetResourceString(1222406))
                rows(228) = panel.BuildToolButton(_ToolButton.StdDev)
                rows(229) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 1773, 5530, "", 270, 0, 0)
                rows(16) = panel.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1222513), StringTable.GetResourceString(906053), 510, 5646, "", 270, 0, 0)
            Case 4
                rows(227) = panel.AddHeader(StringTable.GetResourceString(1222572))
                rows(16) = panel.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1222513), StringTable.GetResourceString(906053), 510, 5646, "", 270, 0, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Every mode from 0 to 9 writes exactly rows 80 and 81; any other mode writes nothing.
    ''' </summary>
    Public Sub FillThresholdRows(ByVal mode As Integer, ByRef rows() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case mode
            Case 0 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1075099), 450, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222633), 530, 6, 0, 1)
            Case 1 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1222656), 450, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222689), 560, 6, 0, 1)
            Case 2 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1222712), 420, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222757), 560, 6, 0, 1)
            Case 3 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1074321), 450, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222780), 560, 6, 0, 1)
            Case 4 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1222803), 420, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222848), 560, 6, 0, 1)
            Case 5 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1222712), 420, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222873), 560, 6, 0, 1)
            Case 6 : rows(80) = panel.AddLabel(StringTable.GetResourceString(881919), 480, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222896), 560, 6, 0, 1)
            Case 7 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1185481), 420, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222921), 530, 6, 0, 1)
            Case 8 : rows(80) = panel.AddLabel(StringTable.GetResourceString(1185481), 380, 6, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1222954), 490, 6, 0, 1)
            ' Unlike the other modes, which share 6 as the third argument and vary the second,
            ' this mode gives both labels 322 as the second argument and separates them only by
            ' the third, -3 versus 17.
            Case 9
                Dim labelLeft As Integer = 322
                rows(80) = panel.AddLabel(StringTable.GetResourceString(1223005), labelLeft, -3, 0, 1) : rows(81) = panel.AddLabel(StringTable.GetResourceString(1223064), labelLeft, 17, 0, 1)
        End Select

    End Sub
End Module
