Partial Module MatrixPrinter

    ''' <summary>
    ''' Prints a grid laid out by FillPrintGrid (headings in rows 0 and 1, row labels in column 0,
    ''' one grid line per printed row from row 2) through ArgumentBridge.PrintMatrix, with the
    ''' columns justified as extra says and, for custom widths, spaced by extra's widths.
    ''' </summary>
    Friend Sub PrintMatrixGrid(ByVal printType As MatPrintType, ByVal extra As MatPrintExtraType, ByVal grid(,) As Object, ByRef header As PanelObjects.HeType)
        printType.NumRows = grid.GetUpperBound(0) - 1
        printType.NumColumns = grid.GetUpperBound(1)
        If extra.ColumnWidthType = ColumnWidthMode.Custom AndAlso extra.CustomColumnWidths IsNot Nothing Then
            ReDim Preserve header.AutoReport.FixedColumnSpacings(printType.NumColumns + 1)
            For i As Integer = 1 To Math.Min(printType.NumColumns, extra.CustomColumnWidths.GetUpperBound(0))
                header.AutoReport.FixedColumnSpacings(i) = extra.CustomColumnWidths(i)
            Next
        End If
        ArgumentBridge.PrintMatrix(printType, grid, header, CType(extra.ColumnJustifyType - 1, ReportLayout))
    End Sub

End Module
