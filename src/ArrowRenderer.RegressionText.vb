' Fills regression placeholders in text lines and draws them, sets up default legend groups, and
' computes the fitted line behind those placeholders. ComputeRegression turns a FitState's running
' sums, or the current line of a PlotState, into intercept, slope and R squared, and writes their
' display strings into Globals.InterceptText, SlopeText and RSquaredText. DrawFormattedText and
' DrawFormattedTextIndexed read those shared Globals strings, so ComputeRegression has to run
' first for the drawn text to show the current fit. The two drawing methods differ only in the
' PlotRenderer routine they call and in the indexed one restoring the caller's placeholder text
' afterwards.
Partial Module ArrowRenderer

    Public Sub DrawFormattedText(ByVal xleft As Integer, ByVal ytop As Integer, ByVal width As Integer, ByVal height As Integer, _
                      ByVal txt As TextLineStructure, ByRef wmf As System.Drawing.Graphics)
        ' draw a text line after replacing the regression placeholders by their current values
        ' txt: text specifications

        ' no text or inactive line
        If Len(txt.Text) <= 0 Or txt.Active = 0 Then Exit Sub

        ' intercept
        If InStr(txt.Text, StringTable.GetResourceString(250625)) > 0 Then
            ' InStr is 1-based and returns 0 when the placeholder is absent, so each replacement
            ' runs only when its placeholder occurs. Each value has two placeholder strings, and
            ' both are replaced with the same Globals text.
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(250625), Globals.InterceptText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(260019)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260019), Globals.InterceptText)
        End If
        ' slope
        If InStr(txt.Text, StringTable.GetResourceString(260026)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260026), Globals.SlopeText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(265114)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(265114), Globals.SlopeText)
        End If
        ' R squared
        If InStr(txt.Text, StringTable.GetResourceString(260192)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260192), Globals.RSquaredText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(265322)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(265322), Globals.RSquaredText)
        End If

        ' No restore step follows the draw here, unlike in DrawFormattedTextIndexed, since txt is
        ' taken ByVal.
        PlotRenderer.DrawAxisLabel(txt, xleft, ytop, width, height, wmf)

    End Sub

    ''' <summary>
    ''' Performs the same substitution as DrawFormattedText but draws through
    ''' PlotRenderer.DrawTextLineInBox, passing infra and supra on unchanged.
    ''' </summary>
    Public Sub DrawFormattedTextIndexed(ByVal xleft As Integer, ByVal ytop As Integer, ByVal width As Integer, ByVal height As Integer, _
                       ByVal infra As Integer, ByVal supra As Integer, ByRef txt As TextLineStructure, ByRef wmf As System.Drawing.Graphics)
        ' draw a text line in a box after replacing the regression placeholders by their current values
        ' txt: text specifications

        ' no text or inactive line
        If Len(txt.Text) <= 0 Or txt.Active = 0 Then Exit Sub

        ' The original text is kept so the placeholders can be put back once the box has been
        ' drawn.
        Dim placeholderText As String = txt.Text

        ' intercept
        If InStr(txt.Text, StringTable.GetResourceString(250625)) > 0 Then
            ' Since txt is passed ByRef, the original text is put back after drawing so the
            ' caller's text line keeps its placeholders.
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(250625), Globals.InterceptText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(260019)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260019), Globals.InterceptText)
        End If
        ' slope
        If InStr(txt.Text, StringTable.GetResourceString(260026)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260026), Globals.SlopeText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(265114)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(265114), Globals.SlopeText)
        End If
        ' R squared
        If InStr(txt.Text, StringTable.GetResourceString(260192)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(260192), Globals.RSquaredText)
        End If
        If InStr(txt.Text, StringTable.GetResourceString(265322)) > 0 Then
            txt.Text = FillStringWithChar(txt.Text, StringTable.GetResourceString(265322), Globals.RSquaredText)
        End If

        PlotRenderer.DrawTextLineInBox(txt, xleft, ytop, width, height, infra, supra, wmf)
        ' Restoring the text lets the same line be drawn again after a newer ComputeRegression
        ' call; without it, the first numbers drawn would replace the placeholders for good.
        txt.Text = placeholderText

    End Sub

    Public Sub DrawScatterSymbol(ByRef wmf As System.Drawing.Graphics, ByVal xleft As Integer, ByVal ytop As Integer, ByRef plotType As ScatterPlotType)
        ' draw a default symbol at the given position
        Dim ct_pt As Point = New Point(xleft, ytop)
        Dim ct_symb As SymbolStructure

        ' ct_symb is passed with no field assigned, so what appears depends only on how
        ' DrawSymbolAt handles a freshly declared SymbolStructure.
        DrawSymbolAt(ct_pt, ct_symb, wmf)
    End Sub

    ''' <summary>
    ''' groupType selects one of four default sets, and any other value leaves legendGroup
    ''' untouched. groupNb is appended to the label prefix, so each group gets its own default
    ''' label.
    ''' </summary>
    Public Sub ConfigureLegendGroup(ByVal groupType As Integer, ByVal groupNb As Integer, ByRef legendGroup As LegendGroupType)
        ' set the default options of a legend group
        Select Case groupType
            Case 1
                ' In all four cases TxT and Title use the same CreateTextLine arguments apart from
                ' the label prefix, and each result goes through DeepClone before it is stored.
                legendGroup.TxT = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(260263) & groupNb.ToString(), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.Title = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(52662), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                ' Type 1 is the only set that starts shown (Show = 1). Types 1 and 4 set
                ' SymbolSize, while types 2 and 3 set Length and Width instead.
                legendGroup.SymbolSize = 100
                legendGroup.CustomFont = 0
                legendGroup.CustomLabel = 0
                legendGroup.CustomLayout = 0
                legendGroup.CustomTitle = 0
                legendGroup.Show = 1
                legendGroup.NewColumn = 0
                legendGroup.ShowVertSpace = 0
                legendGroup.VerticalSpace = 10
            Case 2
                legendGroup.TxT = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(260263) & groupNb.ToString(), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.Title = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(52662), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.CustomFont = 0
                legendGroup.CustomLabel = 0
                legendGroup.CustomLayout = 0
                legendGroup.CustomTitle = 0
                legendGroup.Length = 20
                legendGroup.Show = 0
                legendGroup.Width = 1
                ' Only type 2 sets the symbol, grouping and ordering flags, along with
                ' CombiningText from resource 260274.
                legendGroup.ShowSymbols = 0
                legendGroup.ShowByGroups = 0
                legendGroup.LabelOrder = 0
                legendGroup.CombiningText = StringTable.GetResourceString(260274)
                legendGroup.NewColumn = 0
                legendGroup.ShowVertSpace = 0
                legendGroup.VerticalSpace = 10
            Case 3
                ' Types 3 and 4 use their own label prefixes, resources 81198 and 81237, instead
                ' of 260263.
                legendGroup.TxT = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(81198) & groupNb.ToString(), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.Title = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(52662), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.CustomFont = 0
                legendGroup.CustomLayout = 0
                legendGroup.CustomTitle = 0
                legendGroup.Length = 20
                legendGroup.Show = 0
                legendGroup.Width = 1
                legendGroup.NewColumn = 0
                legendGroup.ShowVertSpace = 0
                legendGroup.VerticalSpace = 10
            Case 4
                legendGroup.TxT = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(81237) & groupNb.ToString(), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.Title = CType(DataFileUtils.DeepClone(CreateTextLine(1, StringTable.GetResourceString(52662), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 0, 0, 0, 0, 0)), TextLineStructure)
                legendGroup.CustomFont = 0
                legendGroup.CustomLabel = 0
                legendGroup.CustomLayout = 0
                legendGroup.CustomTitle = 0
                legendGroup.SymbolSize = 100
                legendGroup.Show = 0
                legendGroup.NewColumn = 0
                legendGroup.ShowVertSpace = 0
                legendGroup.VerticalSpace = 10
        End Select
    End Sub

    ''' <summary>
    ''' Picks the fit by fit.FitType: 0 is least squares, 22 a slope from uncentred sums, 1 and 2 a
    ''' line taken from plot.Lines(plot.CurrentIndex), and 23 or any other value the identity line.
    ''' The result stays in fit and is mirrored as text in Globals.
    ''' </summary>
    Public Sub ComputeRegression(ByRef fit As FitState, ByRef plot As PlotState)
        ' compute intercept, slope and R squared of the regression line
        ' and store their text in the global placeholders values
        Dim idx As Integer = plot.CurrentIndex

        ' R squared starts at 0, so paths that never compute it, such as type 23 or a reused
        ' previous fit, report 0 rather than a leftover value.
        fit.RSquared = 0.0
        ' With fewer than two points the fit is zeroed and the Globals texts are set to the
        ' zeroed values before the routine returns.
        If fit.Count < 2 Then
            ' Fewer than two points cannot define a line, so a zero fit is published; this also
            ' keeps the later divisions by Count away from a zero Count.
            fit.Intercept = 0.0
            fit.Slope = 0.0
            ' CSng reduces the value to single precision. Str formats it with a period as the
            ' decimal separator and a leading space for non-negative numbers, which Trim removes.
            Globals.InterceptText = Trim(Str(CSng(fit.Intercept)))
            Globals.SlopeText = Trim(Str(CSng(fit.Slope)))
            ' R squared is shown as a percentage, formatted with the pattern in resource 260356.
            Globals.RSquaredText = FormatValue(fit.RSquared * 100.0, StringTable.GetResourceString(260356))
            Exit Sub
        End If

        Select Case fit.FitType
            ' Type 23 and Case Else both give intercept 0 and slope 1, and leave R squared at 0.
            Case 23
                fit.Intercept = 0.0
                fit.Slope = 1.0
            Case 22
                fit.Intercept = 0.0
                fit.Slope = 0.0
                ' Type 22 works on raw sums rather than centred ones: slope = SumXY/SumXX and R
                ' squared = SumXY²/(SumXX·SumYY). The 1.0E-150 guards skip a division whose
                ' denominator is effectively zero, which leaves slope and intercept at 0.
                If fit.SumXX > 1.0E-150 Then
                    fit.Slope = fit.SumXY / fit.SumXX
                    If fit.SumYY > 1.0E-150 Then
                        fit.RSquared = fit.SumXY / fit.SumXX * fit.SumXY / fit.SumYY
                    End If
                    ' With the slope just found, the intercept makes the line pass through the
                    ' mean point (SumX/Count, SumY/Count).
                    fit.Intercept = fit.SumY / fit.Count - fit.Slope * fit.SumX / fit.Count
                End If
            Case 0
                ' least squares
                Dim sxx As Double = fit.SumXX - fit.SumX * fit.SumX / fit.Count
                ' sxx, sxy and syy are the centred sums. For example, points (0,1),(1,3),(2,5)
                ' give Count 3, SumX 3, SumY 9, SumXX 5, SumXY 13 and SumYY 35, so sxx = 5 − 9/3 =
                ' 2, sxy = 13 − 27/3 = 4 and syy = 35 − 81/3 = 8.
                Dim sxy As Double = fit.SumXY - fit.SumY * fit.SumX / fit.Count
                Dim syy As Double = fit.SumYY - fit.SumY * fit.SumY / fit.Count
                ' A nonzero Pending flag in Globals.PreviousFit makes the stored intercept and
                ' slope replace the least-squares result.
                If Globals.PreviousFit.Pending = 0 Then
                    fit.Intercept = 0.0
                    fit.Slope = 0.0
                    If sxx > 1.0E-150 Then
                        ' For the example, slope = 4/2 = 2 and R squared = 4/2·4/8 = 1.
                        fit.Slope = sxy / sxx
                        If syy > 1.0E-150 Then
                            fit.RSquared = sxy / sxx * sxy / syy
                        End If
                    End If
                    ' The intercept is computed even when sxx is too small; the slope then stays 0
                    ' and the line is flat at the mean Y. For the example, 9/3 − 2·3/3 = 1.
                    fit.Intercept = fit.SumY / fit.Count - fit.Slope * fit.SumX / fit.Count
                Else
                    ' reuse the previously stored fit once
                    fit.Intercept = Globals.PreviousFit.Intercept
                    fit.Slope = Globals.PreviousFit.Slope
                    ' Clearing the flag limits the reuse to this one call, and R squared stays 0
                    ' on this path.
                    Globals.PreviousFit.Pending = 0
                End If
            Case 1, 2
                ' line defined by the points of the current drawn line
                fit.RSquared = -1.7E+308
                ' Types 1 and 2 take the slope from the current line. The run is both end X values
                ' minus both start X values, and the rise is formed the same way from Y. For
                ' example, starts (0,0),(0,2) and ends (4,2),(4,6) give run 8, rise 6 and slope
                ' 0.75. A zero run leaves the slope at 0, and the large negative R squared set
                ' just above makes the text stage leave RSquaredText empty.
                fit.Slope = plot.Lines(idx).EndPoint1.X + plot.Lines(idx).EndPoint2.X - plot.Lines(idx).StartPoint1.X - plot.Lines(idx).StartPoint2.X
                If fit.Slope <> 0.0 Then
                    fit.Slope = (plot.Lines(idx).EndPoint1.Y + plot.Lines(idx).EndPoint2.Y - plot.Lines(idx).StartPoint1.Y - plot.Lines(idx).StartPoint2.Y) / fit.Slope
                End If
                If fit.FitType = 1 Then
                    ' Type 1 passes the line through the average of the two mid points, and type 2
                    ' through the average of the two end points.
                    fit.Intercept = (plot.Lines(idx).MidPoint1.Y + plot.Lines(idx).MidPoint2.Y) / 2.0 - fit.Slope * (plot.Lines(idx).MidPoint1.X + plot.Lines(idx).MidPoint2.X) / 2.0
                Else
                    fit.Intercept = (plot.Lines(idx).EndPoint1.Y + plot.Lines(idx).EndPoint2.Y) / 2.0 - fit.Slope * (plot.Lines(idx).EndPoint1.X + plot.Lines(idx).EndPoint2.X) / 2.0
                End If
            Case Else
                fit.Intercept = 0.0
                fit.Slope = 1.0
        End Select

        Globals.InterceptText = Trim(Str(CSng(fit.Intercept)))
        Globals.SlopeText = Trim(Str(CSng(fit.Slope)))
        ' Only types 1 and 2 push R squared below zero, so they alone publish an empty R squared
        ' text.
        If fit.RSquared >= 0.0 Then
            Globals.RSquaredText = FormatValue(fit.RSquared * 100.0, StringTable.GetResourceString(260356))
        Else
            Globals.RSquaredText = ""
        End If
    End Sub

End Module
