' Builds the normalized time grids for a power design panel and supplies two small helpers, one
' for collecting unique key/label pairs and one for joining formatted numbers. LoadTimeDesign
' reads a mode from the panel objects: evenly spaced grids from a list of point counts, one grid
' from an explicit list of times, or one grid per data-sheet variable. Every grid is stored in
' design.Gee and rescaled to run from exactly 0 to 1. On bad input it sets design.Error to 1 and
' design.ErrorMessage, then returns early, so callers must check design.Error before using Gee.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine
Imports System.Math
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Convert

Imports TXTextControl

Partial Module PowerCalculator17

    ''' <summary>
    ''' Searches keys(1..count) in order and appends only when key is absent, so a duplicate leaves
    ''' count unchanged. When count passes capacity, both arrays grow together by 100 slots, which
    ''' requires them to be sized to capacity beforehand. The stored label is the key, then a
    ''' resource text, then the label.
    ''' </summary>
    Private Sub AppendUniqueItem(ByRef count As Integer, ByRef capacity As Integer, ByRef key As String, ByRef label As String, ByRef keys() As String, ByRef labels() As String)
        Dim i As Integer, j As Integer

        j = 0
        For i = 1 To count
            If keys(i) = key Then
                j = 1
                Exit For
            End If
        Next

        If j = 0 Then
            count = count + 1
            If count > capacity Then
                capacity = capacity + 100
                ReDim Preserve labels(capacity), keys(capacity)
            End If
            keys(count) = key
            labels(count) = key + StringTable.GetResourceString(102516) + label
        End If

    End Sub

    ''' <summary>
    ''' Returns an empty string when count is below 1. Otherwise it formats values(1..count) to the
    ''' given decimals and puts the separator plus a resource text between them, so three values
    ''' give two separators.
    ''' </summary>
    Private Function JoinFormattedValues(ByRef count As Integer, ByRef values() As Double, ByRef decimals As Integer) As String
        Dim i As Integer
        JoinFormattedValues = ""
        If count < 1 Then Return ""
        JoinFormattedValues = NumberFormatter.FormatValue(values(1), decimals)
        For i = 2 To count
            JoinFormattedValues += ConfigValues.Separator + StringTable.GetResourceString(71756) + NumberFormatter.FormatValue(values(i), decimals)
        Next
    End Function

    Private Sub LoadTimeDesign(ByRef objs() As PanelObjects.PanelObjType, ByRef design As StatisticsModule.DesignState2, ByRef frm As Pass2023.PanelFrm)
        Dim s As String
        Dim Times1() As Double
        Dim i As Integer, j As Integer, ii As Integer, jj As Integer
        Dim k As Integer, Row As Integer
        Dim Varnos() As Integer
        Dim v() As ConfigValues.ValueType
        Dim x, y, z As Double
        Dim rawTimes(), readValue() As Object
        Dim Atype As Integer
        Dim tv1, tv2 As Double
        Dim xmin, xmax As Double, n As Integer

        ' Mode 0 uses evenly spaced counts, 1 uses an explicit time list and 2 uses data-sheet
        ' variables. Any other value leaves design untouched.
        design.GeeInType = CInt(objs(2).Values2(0))

        If design.GeeInType = 0 Then
            s = UCase(Trim(objs(74).Values2(0)))
            ' ParseSequence fills Times1 with one point count per grid and returns the number of
            ' grids. Any message it reports stops loading.
            design.M = FormLauncher.ParseSequence(s, 1.0E+200, 2, Times1, 5,
                  design.StrList, design.ErrorMessage, "", True, 0)
            If design.ErrorMessage > "" Then
                design.Error = 1
                Exit Sub
            End If

            ReDim design.Gee(design.M)

            For i = 1 To design.M
                With design.Gee(i)
                    .InType = 0
                    .M = Times1(i)
                    ReDim .Times(.M)
                    ' The step is 1/(M-1), so M = 5 gives times 0, 0.25, 0.5, 0.75 and 1.
                    tv1 = 1.0# / (.M - 1) * 1.0#
                    For j = 1 To .M
                        .Times(j) = tv1 * (j - 1)
                    Next j
                    ' The endpoints are set exactly so that rounding in the step sum cannot leave
                    ' the last time slightly off 1.
                    .Times(1) = 0.0#
                    .Times(.M) = 1.0#
                End With
            Next
        End If

        If design.GeeInType = 1 Then
            design.M = 1

            ReDim design.Gee(design.M)
            With design.Gee(1)
                .InType = 1

                n = 0
                s = UCase(Trim(objs(6).Values2(0)))
                ' Row receives the number of parsed values. At least two are needed so the span
                ' used for rescaling is non-zero.
                Row = SeriesSpecParser.ParseValues(n, s, Times1)
                If Row < 2 Then
                    design.Error = 1
                    design.ErrorMessage = StringTable.GetResourceString(1908025)
                    Exit Sub
                End If
                .M = Row

                For i = 1 To .M
                    If i > 1 Then
                        ' Times must strictly increase, and equal neighbours are rejected too.
                        ' This guarantees tv2 > 0 below.
                        If Times1(i) <= Times1(i - 1) Then
                            design.ErrorMessage = StringTable.GetResourceString(1908136)
                            design.Error = 1
                            Exit Sub
                        End If
                    End If
                Next

                xmin = Times1(1)
                xmax = Times1(.M)
                tv2 = xmax - xmin
                ReDim .Times(.M)
                For i = 1 To .M
                    ' Rescales onto [0,1]: times 2, 4, 10 give a span of 8 and become 0, 0.25 and
                    ' 1.
                    .Times(i) = (Times1(i) - xmin) / tv2 * 1.0#
                Next

                .Times(1) = 0.0#
                .Times(.M) = 1.0#
            End With
        End If

        If design.GeeInType = 2 Then ' Indep Var
            jj = 0

            s = UCase(Trim(objs(114).Values2(0)))

            n = 1
            ' Expands the cell specification into variable numbers in Varnos, and jj receives how
            ' many were found.
            PanelRangeParser.ExpandCellIndices(n, s, jj, Varnos, frm.ValueList)

            If jj < 1 Then
                design.ErrorMessage = StringTable.GetResourceString(1908249)
                design.Error = 1
                Exit Sub
            End If

            design.M = jj

            ReDim design.Gee(design.M)

            For k = 1 To design.M
                ReDim v(1)
                v(1).VarNo = Varnos(k)
                ' jj is reused here as this variable's last non-empty row, which becomes its
                ' number of time points.
                jj = FormatSettings.FindLastNonEmptyRow(frm.ValueList, v(1).VarNo)  ' Get rows of this variable
                If jj < 2 Then
                    design.ErrorMessage = StringTable.GetResourceString(1908439)
                    design.Error = 1
                    Exit Sub
                End If

                With design.Gee(k)
                    .InType = 2

                    .VarIn = Varnos(k)
                    .VarName = frm.ValueList.Vars.VN(Varnos(k))
                    .M = jj

                    ReDim .Times(.M)

                    ReDim rawTimes(.M), readValue(1)

                    For ii = 1 To .M
                        Atype = 0
                        v(1).Row = ii
                        readValue(1) = FormatSettings.ReadVariableValue(v(1), frm.ValueList)

                        z = CDbl(readValue(1))
                        ' This value marks a cell that could not be read as a number, and any such
                        ' cell aborts the whole load.
                        If z = -1.7E+308 Then
                            design.ErrorMessage = StringTable.GetResourceString(1908560)
                            design.Error = 1
                            Exit Sub
                        End If
                        rawTimes(ii) = z
                    Next

                    For ii = 1 To .M
                        If ii > 1 Then
                            ' The same strict-increase rule as the explicit list applies, so z
                            ' below is positive.
                            If rawTimes(ii) <= rawTimes(ii - 1) Then
                                design.ErrorMessage = StringTable.GetResourceString(1908619)
                                design.Error = 1
                                Exit Sub
                            End If
                        End If
                    Next

                    x = rawTimes(1)
                    y = rawTimes(.M)
                    z = y - x
                    ReDim .Times(.M)

                    For ii = 1 To .M
                        ' Times 10, 20, 40 give a span of 30 and become 0, 1/3 and 1.
                        .Times(ii) = (rawTimes(ii) - x) / z * 1.0#
                    Next

                    .Times(1) = 0.0#
                    .Times(.M) = 1.0#

                End With
            Next
        End If

    End Sub

    Private Sub InitializeHeBlock(ByRef spec As String, ByRef count As Integer, ByRef values() As Double,
          ByRef matrix(,) As Double, ByRef rows As Integer, ByRef cols As Integer, ByRef he As PanelObjects.HeType)

    End Sub

End Module
