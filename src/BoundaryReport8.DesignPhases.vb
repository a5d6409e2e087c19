' Builds report tables for a group-sequential design, with one row per look. WriteReport writes a
' title, three subheadings and column headers on its first pass, then formats one row per look
' from the DesignModel.LookType array, then applies layout settings to the report. RunDesignPhases
' reads the design type from looks(0) and calls BuildSpendRows once or three times with a table
' kind. Every parameter is passed ByRef, so rowCount, errorCode, the rowValues buffer and the
' report object are shared with the callees, and changes they make are seen by the caller.
Imports Microsoft.VisualBasic
Imports System.Math
Imports NCSS1
Imports TXTextControl


Partial Module BoundaryReport8


    ''' <summary>
    ''' Resets rowCount and then adds exactly one row to the report for each look from 1 to
    ''' lookCount. Afterwards, rowCount holds the number of rows written. The cells array is
    ''' replaced inside the loop, so any array the caller passed in is discarded. The rulers, scale,
    ''' format1 and format2 parameters are never read here.
    ''' </summary>
    Private Sub WriteReport(ByRef index As Integer,
                            ByRef rowCount As Integer, ByRef lookCount As Integer,
                            ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType,
                            ByRef scale As Double, ByRef infoFormat As String, ByRef format1 As String, ByRef format2 As String,
                            ByRef propFormat As String, ByRef cells() As Object, ByRef alpha As Double,
                            ByRef alphaFormat As String, ByRef sizeFormat As String, ByRef sigFormat As String, ByRef dfFormat As String, ByRef report As PanelObjects.HeType)


        ' The header block runs when fi is still 0. This flag, together with rowCount being 0,
        ' makes the header run on the first pass only.
        Dim fi As Integer = 0
        rowCount = 0

        Dim fp As Integer
        Dim fv As Double
        For fp = 1 To lookCount
            ' After the first pass, fi is 1 and rowCount is at least 1, so neither test is true
            ' again. The header is written once per call. If lookCount is below 1, the loop body
            ' never runs, and no header or rows are written.
            If rowCount = 0 Or fi = 0 Then
                fi = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' This subheading takes its value from looks(index) at position index. The
                ' alternative-hypothesis text comes from looks(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(index).InfoMaxVal(index), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(alpha, alphaFormat), 0, report, 3)
                ' These three calls lay down the column header lines in order. Each later call
                ' names more columns than the one before.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317404), 0, StringTable.GetResourceString(322692), 0, StringTable.GetResourceString(1956199), 0, report)
            End If
            ' ReDim without Preserve gives a fresh 11-element array for each row, so no value from
            ' the previous look can leak in. Element 0 is never filled.
            ReDim cells(10)
            cells(1) = fp.ToString
            ' cells(2) and cells(3) get the same formatted proportion.
            cells(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(fp), propFormat)
            cells(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(fp), propFormat)
            fv = -1.7E+308
            ' Both conditions must hold, and InfoMaxVal is checked at fp but multiplied at index.
            ' Example: with InfoPropsAct(fp) = 0.5 and InfoMaxVal(index) = 200, fv is 100. If
            ' either test fails, fv stays at the large negative value set on the line above.
            If looks(0).InfoMaxVal(fp) > 0 And looks(0).InfoPropsAct(fp) >= 0 Then fv = looks(0).InfoPropsAct(fp) * looks(0).InfoMaxVal(index)
            cells(4) = NumberFormatter.FormatValue(fv, infoFormat)
            cells(5) = NumberFormatter.FormatValue(looks(index).InfoVal(fp), infoFormat)
            cells(6) = NumberFormatter.FormatValue(looks(index).N1(fp), sizeFormat)
            cells(7) = NumberFormatter.FormatValue(looks(index).N2(fp), sizeFormat)
            ' Both bound columns read element 0 of looks(0), so they show the same value on every
            ' row.
            cells(8) = NumberFormatter.FormatValue(looks(0).Sig1K(0), sigFormat)
            cells(9) = NumberFormatter.FormatValue(looks(0).Sig2K(0), sigFormat)
            cells(10) = NumberFormatter.FormatValue(looks(index).df(fp), dfFormat)
            ' rowCount is bumped before the append, so it reflects the row about to be written.
            rowCount = rowCount + 1
            ' Only cells 1, 2, 4, 6, 7, 8, 9 and 10 are handed to the report, each paired with a 0
            ' argument.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, cells(10), 0, report, "", 0)

        Next fp
        ' Runs after the loop even when no rows were written, so the centered layout and spacing
        ' values are always applied.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

    ''' <summary>
    ''' Turns the design type into one or more BuildSpendRows calls. All of them write into the same
    ''' report and share rowCount and errorCode.
    ''' </summary>
    Private Sub RunDesignPhases(ByRef lookIndex As Integer, ByRef lookCount As Integer,
                                ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer,
                                ByRef errorCode As Integer, ByRef levelValue As Double,
                                ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String,
                                ByRef nominalFormat As String, ByRef pctFormat As String,
                                ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)


        Dim tableKind As Integer

        ' A GSDesign value that matches none of these cases builds nothing and leaves the report
        ' untouched.
        Select Case looks(0).GSDesign
            Case Is = DesignModel.ptype.Superior 'Superiority Design
                ' tableKind is passed ByRef, so it is set again right before every call. That way a
                ' change made by BuildSpendRows cannot carry over to the next phase.
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case Is = DesignModel.ptype.NonSup 'Non-Inferiority Design
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case Is = DesignModel.ptype.Equiv 'Equivalence Design
                ' When errorCode is 0, phases 1, 2 and 3 are built in that order, each adding to the same
                ' report. Any other errorCode builds phase 1 only.
                If errorCode = 0 Then
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 2
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 3
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
            Case Is = DesignModel.ptype.Potency 'Potency Design
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            ' Like the other single-phase designs, this one uses table kind 0.
            Case Is = DesignModel.ptype.MinEffct 'Min Effcts Non-Inferiority
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            ' Follows the same three-phase pattern as the equivalence case, with the same
            ' errorCode rule.
            Case Is = DesignModel.ptype.MultiComp 'Multiple Comparisons
                If errorCode = 0 Then
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 2
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 3
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
            Case Is = DesignModel.ptype.Similar
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case Is = DesignModel.ptype.SimNonSup
                tableKind = 0
                BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            ' Follows the same three-phase pattern. Any non-zero errorCode falls back to phase 1
            ' alone.
            Case Is = DesignModel.ptype.SimEquiv
                If errorCode = 0 Then
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 2
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    tableKind = 3
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    tableKind = 1
                    BuildSpendRows(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, levelValue, spentFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
        End Select


    End Sub



End Module
