''' <summary>
''' Batch runs and the spreadsheet entries of the procedure list. While Flags.IsEnabled is set a
''' procedure runs without its window and report and hands its main result to ExportPlot.
''' </summary>
Module ScreenActions

    Public Structure FlagSet
        Dim IsEnabled As Boolean
        Dim SuppressOutput As Boolean
        ''' <summary>The results handed over by ExportPlot, by procedure number.</summary>
        Dim Exported As Dictionary(Of Integer, Double)

        Public Sub ExportPlot(ByVal procId As Integer, ByVal value As Double)
            If Exported Is Nothing Then Exported = New Dictionary(Of Integer, Double)
            Exported(procId) = value
        End Sub
    End Structure

    ''' <summary>Adds a new variable column after the last one of the data spreadsheet.</summary>
    Public Sub AddParameter()
        Dim sheet As Pass2023.SpreadsheetFrm = My.Forms.SpreadsheetFrm
        FormatSettings.InsertColumns(sheet.cPrg.LastColumn + 1, 1, sheet)
        FormatSettings.RefreshSpreadsheet()
    End Sub

    ''' <summary>Inserts a new variable column before the active column of the data spreadsheet.</summary>
    Public Sub InsertParameter()
        Dim sheet As Pass2023.SpreadsheetFrm = My.Forms.SpreadsheetFrm
        FormatSettings.InsertColumns(sheet.SS.ActiveColumnIndex + 1, 1, sheet)
        FormatSettings.RefreshSpreadsheet()
    End Sub

End Module
