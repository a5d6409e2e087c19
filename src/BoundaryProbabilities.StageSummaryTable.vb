' Writes a per-stage summary table of group sequential boundaries into the HeType report passed
' in. BuildSummaryTable writes the title, two subheadings and design-specific column headings
' once. Then, for each stage from 1 to stageCount, it converts that stage's stored boundary values
' into formatted cells and appends them as one row. It ends with a single ApplyReportSettings
' call. The design code and the hypothesis direction come from looks(0), while boundaries, df and
' information values come from looks(lookIndex); for designs 2, 5 and 8 it overwrites
' looks(0).AlternativeHypo with 2, and the caller sees that change.
Imports System
Imports System.Runtime.InteropServices
Imports Nevron.Chart
Imports Pass2023.Enums
Imports Pass2023.CGSer
Imports Pass2023.Buildit
Imports Pass2023.BUtils
Imports Pass2023.GSRet
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports System.Math
Imports GroupSequential.ArgumentBridge
Imports GroupSequential.DesignModel
Imports GroupSequential.NumberFormatter
Imports GroupSequential.PanelObjects
Imports GroupSequential.StringTable
Partial Module BoundaryProbabilities
    ''' <summary>
    ''' All arguments are ByRef. On return rowCount holds the number of stages looped over (0 when
    ''' stageCount is below 1), and rowValues holds the array of the last stage processed. scale and
    ''' boundMethod go unchanged to every FormatBound and SolveBounded call, so every bound cell in
    ''' one table uses the same conversion.
    ''' </summary>
    Private Sub BuildSummaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType _
        , ByRef scale As Double, ByRef boundMethod As Integer, ByRef maxValueFormat As String, ByRef levelFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef table As HeType)
        Dim prefix As String

        ' Reset so the count covers only this call; the header test below relies on it starting at
        ' 0.
        rowCount = 0
        ' Keeps the heading block to a single pass. It is set on the first stage, and rowCount is
        ' positive from then on, so the Or test below is true only when stage is 1.
        Dim headerWritten As Integer = 0
        ' Clears the first cumulative entry of looks(lookIndex).BE before any row is built;
        ' nothing else in this routine reads LoSpentCum.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Stages are 1-based, and every per-stage array read below (df, InfoPropsAct and the
        ' HiBndZ and LoBndZ arrays) is indexed by stage, so each needs an upper bound of at least
        ' stageCount.
        For stage As Integer = 1 To stageCount
            '
            ' First of all write heading and scaling numbers for time or information scale
            If rowCount = 0 Or headerWritten = 0 Then
                ' Set before the Select so the header is not repeated, even when GSDesign falls
                ' into Case Else and no column headings are written.
                headerWritten = 1
                SetReportTitle(GetResourceString(1955824), 0, table)
                Dim firstColumn As Integer = 0
                ' The maximum value is read from InfoMaxVal at position lookIndex of
                ' looks(lookIndex) and shown with maxValueFormat, while the alternative-hypothesis
                ' text on the next line comes from looks(0).
                AddFirstSubheading(GetResourceString(1941573), firstColumn, FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxValueFormat), 0, table, 3)
                AddFirstSubheading(GetResourceString(878214), 0, looks(0).AltHypoStr, 0, table, 3)
                PrepareLook(looks(0), table)
                ' Each InvokeLateCall writes one heading row whose cell count matches the data
                ' rows below. Design 1 gets three cells and designs 2, 3, 4 and 7 get four.
                ' Designs 5, 6, 8 and 9 get six, plus an extra leading row above them.
                Select Case looks(0).GSDesign
                    Case 1
                        InvokeLateCall("", 0, GetResourceString(33828), 0, GetResourceString(74411), 0, table)
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1585809), 0, GetResourceString(1012407), 0, table)
                    Case 2, 3
                        ' Forcing the value here, and again in the row loop, gives design 2 the
                        ' same Hi/Lo ordering as design 3 with AlternativeHypo 2; the change stays
                        ' in looks(0) after the call.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, table)
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941676), 0, GetResourceString(1012407), 0, table)
                    Case 4
                        InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, table)
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(33828), 0, GetResourceString(33872), 0, GetResourceString(1012407), 0, table)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        InvokeLateCall("", 0, GetResourceString(1941697), 0, table)
                        ' Chooses between two label sets for the boundary columns, matching the
                        ' Hi-first or Lo-first order that the rows use under the same test.
                        If (looks(0).AlternativeHypo = 2) Then
                            InvokeLateCall("", 0, GetResourceString(1941738), 0, "", 0, GetResourceString(1941779), 0, "", 0, GetResourceString(74411), 0, table)
                        Else
                            InvokeLateCall("", 0, GetResourceString(1941820), 0, "", 0, GetResourceString(1941861), 0, "", 0, GetResourceString(74411), 0, table)
                        End If
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941902), 0, GetResourceString(1941676), 0, GetResourceString(1941923), 0, GetResourceString(1012407), 0, table)
                    Case 7
                        InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, table)
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(33828), 0, GetResourceString(33872), 0, GetResourceString(1012407), 0, table)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        InvokeLateCall("", 0, GetResourceString(1941697), 0, table)
                        If (looks(0).AlternativeHypo = 2) Then
                            InvokeLateCall("", 0, GetResourceString(1941738), 0, "", 0, GetResourceString(1941779), 0, "", 0, GetResourceString(74411), 0, table)
                        Else
                            InvokeLateCall("", 0, GetResourceString(1941820), 0, "", 0, GetResourceString(1941861), 0, "", 0, GetResourceString(74411), 0, table)
                        End If
                        InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941902), 0, GetResourceString(1941676), 0, GetResourceString(1941923), 0, GetResourceString(1012407), 0, table)
                    ' Unknown design codes get only the title and subheadings; the row loop below
                    ' writes nothing for them either.
                    Case Else
                End Select
            End If
            ' Counted before the row is written, so it advances even for design codes that produce
            ' no row.
            rowCount = rowCount + 1
            '
            ' Now put out some info
            ReDim rowValues(20)

            ' Slot 0 is the stage number, the last filled slot is the formatted InfoPropsAct value
            ' for the stage, and the slots between hold boundaries. Each boundary starts as a
            ' stored Z value passed with scale to FormatBound. That result goes with df(stage),
            ' scale and boundMethod to SolveBounded, and boundFormat then turns it into text.
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = stage.ToString
                    ' With AlternativeHypo 2 the single bound comes from BE.HiBndZ, otherwise from
                    ' BE.LoBndZ, so only one side of the BE boundary appears in a table.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                    Else
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                    End If
                    rowValues(3) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, table, "", 0)
                Case 2, 3
                    ' This inline override repeats the header's forcing for design 2, so every
                    ' design-2 row takes the Hi branch: BE.HiBndZ paired with BH.LoBndZ.
                    rowValues(0) = stage.ToString : If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BH.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    Else
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BH.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    End If
                    rowValues(4) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                ' Designs 4 and 7 build identical rows: the BE bound plus the opposite side of
                ' BFE, for example BE.HiBndZ with BFE.LoBndZ when AlternativeHypo is 2.
                Case 4
                    rowValues(0) = stage.ToString
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                        rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    Else
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                        rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    End If
                    rowValues(4) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                Case 5, 6
                    rowValues(0) = stage.ToString
                    ' Example: stageCount 3, GSDesign 5, AlternativeHypo 1 on entry. The header
                    ' has already set AlternativeHypo to 2, so every row takes the branch below.
                    ' Slots 2 to 5 are filled from BE.HiBndZ, BFE.LoBndZ, BH.LoBndZ and BFH.HiBndZ
                    ' at that stage, slot 6 gets the info value, and rowCount ends at 3.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                        rowValues(4) = SolveBounded(FormatBound(looks(lookIndex).BH.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(4) = FormatValue(rowValues(4), boundFormat)
                        rowValues(5) = SolveBounded(FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(5) = FormatValue(rowValues(5), boundFormat)
                    Else
                        ' In the other direction every Hi and Lo swaps, so the four columns keep
                        ' their order but show the opposite side of each boundary.
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                        rowValues(4) = SolveBounded(FormatBound(looks(lookIndex).BH.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(4) = FormatValue(rowValues(4), boundFormat)
                        rowValues(5) = SolveBounded(FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(5) = FormatValue(rowValues(5), boundFormat)
                    End If
                    rowValues(6) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Six cells per row, matching the six-cell heading rows written for designs 5
                    ' and 6.
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, table, "", 0)
                Case 7
                    rowValues(0) = stage.ToString
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                        rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    Else
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat)
                        rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat)
                    End If
                    rowValues(4) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, table, "", 0)
                ' Same bound layout as designs 5 and 6, with design 8 forced to AlternativeHypo 2
                ' just as design 5 is.
                Case 8, 9
                    rowValues(0) = stage.ToString
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat) : rowValues(4) = SolveBounded(FormatBound(looks(lookIndex).BH.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(4) = FormatValue(rowValues(4), boundFormat) : rowValues(5) = SolveBounded(FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(5) = FormatValue(rowValues(5), boundFormat)
                    Else
                        rowValues(2) = SolveBounded(FormatBound(looks(lookIndex).BE.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(2) = FormatValue(rowValues(2), boundFormat) : rowValues(3) = SolveBounded(FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(3) = FormatValue(rowValues(3), boundFormat) : rowValues(4) = SolveBounded(FormatBound(looks(lookIndex).BH.HiBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(4) = FormatValue(rowValues(4), boundFormat) : rowValues(5) = SolveBounded(FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scale), looks(lookIndex).df(stage), scale, boundMethod) : rowValues(5) = FormatValue(rowValues(5), boundFormat)
                    End If
                    rowValues(6) = prefix + FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, table, "", 0)
                ' No cells are written for unknown designs, though rowCount was already advanced
                ' for the stage.
                Case Else
            End Select
        Next
        '
        ' set the borders
        ApplyReportSettings(table, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
