' Builds long text strings from resource fragments and numbered slot references, and lays out one
' row of label, combo and list controls on a panel. Every number emitted belongs to one shared
' slot numbering. FillRowButtons stores the results for row n in slots 40+n, 50+n, 60+n, 70+n and
' 80+n, and the short terms in BuildReport cite exactly those five slots. BuildReport joins
' fourteen groups, each made of a filtered record list from BuildRecordsExcluding plus a fixed
' choice of precomputed terms. BuildOffsetCode emits one reference per entry of a fixed table of
' starting slots, each shifted by an offset.
Imports Pass2023.Enums
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports NCSS1
Imports Nevron.Chart
Imports Nevron.Chart.Win
Imports Nevron.Chart.WinForm.Win
Imports Nevron.Chart.WinForm
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports TXTextControl
Imports GrapeCity.Spreadsheet
Imports GrapeCity.Spreadsheet.Data
Imports GrapeCity.Documents.Excel

Partial Module ButtonLayouts


    ''' <summary>
    ''' Returns twelve references, one for each table entry from index 1 to 12, each equal to the
    ''' entry plus offset plus 3 and prefixed with resource 835657. With offset 4 the output cites
    ''' 57, 67, 77, 87, 97, 167, 187, 197, 207, 237, 257 and 287, in that order.
    ''' </summary>
    Private Function BuildOffsetCode(ByVal offset As Integer) As String

        ' Entry 0 is never read, because the first reference is taken from entry 1 before the loop
        ' starts.
        Dim rowStarts(12) As Integer
        rowStarts(0) = 0
        rowStarts(1) = 50
        rowStarts(2) = 60
        rowStarts(3) = 70
        rowStarts(4) = 80
        rowStarts(5) = 90
        rowStarts(6) = 160
        rowStarts(7) = 180
        rowStarts(8) = 190
        rowStarts(9) = 200
        rowStarts(10) = 230
        rowStarts(11) = 250
        rowStarts(12) = 280

        Dim code As String = StringTable.GetResourceString(835657) & CStr(rowStarts(1) + offset + 3)

        ' rowStarts.Count is 13, so this loop runs for indices 2 through 12.
        For index As Integer = 2 To rowStarts.Count - 1

            code = code & StringTable.GetResourceString(835657) & CStr(rowStarts(index) + offset + 3)
        Next

        Return code

    End Function
    ''' <summary>
    ''' Lists records 1 to 19 and skips those named in excluded, where excluded(0) is a placeholder
    ''' and the real entries start at index 1. Only arrays with 1, 4, 8 or 13 real entries are
    ''' handled; any other length matches no Case, and the result is empty. Passing {0, 0} excludes
    ''' nothing, since row is never 0, so all 19 records are listed.
    ''' </summary>
    Private Function BuildRecordsExcluding(ByVal excluded() As Integer) As String

        Dim formula As String = ""

        ' The number of real exclusions picks the branch, because each branch tests a fixed number
        ' of positions.
        Select Case excluded.Count - 1

            Case 1

                For row As Integer = 1 To 19
                    If row <> excluded(1) Then
                        ' Each kept record adds five references, 260, 300, 320, 340 and 360 plus
                        ' its row, each prefixed with resource 835657 and followed by resource
                        ' 71756. For example, row 2 cites 262, 302, 322, 342 and 362.
                        formula = formula & StringTable.GetResourceString(835657) & CStr(260 + row) & StringTable.GetResourceString(835657) & CStr(300 + row) & StringTable.GetResourceString(835657) & CStr(320 + row) & StringTable.GetResourceString(835657) & CStr(340 + row) & StringTable.GetResourceString(835657) & CStr(360 + row) & StringTable.GetResourceString(71756)
                    End If

                Next

            Case 4

                For row As Integer = 1 To 19

                    If row <> excluded(1) AndAlso row <> excluded(2) AndAlso row <> excluded(3) AndAlso row <> excluded(4) Then
                        formula = formula & StringTable.GetResourceString(835657) & CStr(260 + row) & StringTable.GetResourceString(835657) & CStr(300 + row) & StringTable.GetResourceString(835657) & CStr(320 + row) & StringTable.GetResourceString(835657) & CStr(340 + row) & StringTable.GetResourceString(835657) & CStr(360 + row) & StringTable.GetResourceString(71756)
                    End If
                Next

            Case 8

                For row As Integer = 1 To 19

                    If row <> excluded(1) AndAlso row <> excluded(2) AndAlso row <> excluded(3) AndAlso row <> excluded(4) AndAlso row <> excluded(5) AndAlso row <> excluded(6) AndAlso row <> excluded(7) AndAlso row <> excluded(8) Then
                        formula = formula & StringTable.GetResourceString(835657) & CStr(260 + row) & StringTable.GetResourceString(835657) & CStr(300 + row) & StringTable.GetResourceString(835657) & CStr(320 + row) & StringTable.GetResourceString(835657) & CStr(340 + row) & StringTable.GetResourceString(835657) & CStr(360 + row) & StringTable.GetResourceString(71756)
                    End If

                Next

            Case 13

                For row As Integer = 1 To 19

                    ' With {0, 1, 3, 4, 5, 7, 8, 9, 13, 14, 15, 16, 17, 18} this branch keeps only
                    ' rows 2, 6, 10, 11, 12 and 19.
                    If row <> excluded(1) AndAlso row <> excluded(2) AndAlso row <> excluded(3) AndAlso row <> excluded(4) AndAlso row <> excluded(5) AndAlso row <> excluded(6) AndAlso row <> excluded(7) AndAlso row <> excluded(8) AndAlso row <> excluded(9) AndAlso row <> excluded(10) AndAlso row <> excluded(11) AndAlso row <> excluded(12) AndAlso row <> excluded(13) Then
                        formula = formula & StringTable.GetResourceString(835657) & CStr(260 + row) & StringTable.GetResourceString(835657) & CStr(300 + row) & StringTable.GetResourceString(835657) & CStr(320 + row) & StringTable.GetResourceString(835657) & CStr(340 + row) & StringTable.GetResourceString(835657) & CStr(360 + row) & StringTable.GetResourceString(71756)
                    End If

                Next


        End Select

        Return formula

    End Function
    ''' <summary>
    ''' Joins fourteen groups, each a filtered record list followed by a fixed mix of the terms
    ''' built below. Each group ends with resource 74466, and the whole report ends with resource
    ''' 1063722. The groups differ only in which records are dropped and which terms follow, so
    ''' editing one group leaves the others unchanged.
    ''' </summary>
    Private Function BuildReport() As String

        Dim termB As String = StringTable.GetResourceString(1063652)

        ' Slot 0 stays Nothing; only slots 1 to 3 are filled and used.
        Dim longTerms(3) As String

        For term As Integer = 1 To 3
            ' Each long term cites eleven slots: the bases 50, 60, 70, 80, 90, 160, 180, 190, 230,
            ' 250 and 280, each plus term plus 6. Term 1 gives 57, 67, 77, 87, 97, 167, 187, 197,
            ' 237, 257 and 287.
            longTerms(term) = StringTable.GetResourceString(835657) & CStr(50 + term + 6) & StringTable.GetResourceString(835657) & CStr(60 + term + 6) & StringTable.GetResourceString(835657) & CStr(70 + term + 6) & StringTable.GetResourceString(835657) & CStr(80 + term + 6) & StringTable.GetResourceString(835657) & CStr(90 + term + 6) & StringTable.GetResourceString(835657) & CStr(160 + term + 6) & StringTable.GetResourceString(835657) & CStr(180 + term + 6) & StringTable.GetResourceString(835657) & CStr(190 + term + 6) & StringTable.GetResourceString(835657) & CStr(230 + term + 6) & StringTable.GetResourceString(835657) & CStr(250 + term + 6) & StringTable.GetResourceString(835657) & CStr(280 + term + 6) & StringTable.GetResourceString(71756)
        Next

        Dim termC As String = StringTable.GetResourceString(1063665)

        Dim shortTerms(6) As String

        For term As Integer = 1 To 6
            ' Short term n cites slots 40+n, 50+n, 60+n, 70+n and 80+n, the same slots
            ' FillRowButtons fills for row n. Term 1 gives 41, 51, 61, 71 and 81.
            shortTerms(term) = StringTable.GetResourceString(835657) & CStr(40 + term) & StringTable.GetResourceString(835657) & CStr(50 + term) & StringTable.GetResourceString(835657) & CStr(60 + term) & StringTable.GetResourceString(835657) & CStr(70 + term) & StringTable.GetResourceString(835657) & CStr(80 + term) & StringTable.GetResourceString(71756)
        Next


        Dim report As String = ""

        Dim termA As String = StringTable.GetResourceString(1055992)

        Dim termD As String = StringTable.GetResourceString(1063678)

        Dim termE As String = StringTable.GetResourceString(1063691)


        ' {0, 0} has one real entry, 0, which matches no record, so this group lists all 19
        ' records.
        report = report & BuildRecordsExcluding({0, 0}) & longTerms(2) & longTerms(3) & termE & termB & termA & shortTerms(1) & shortTerms(2) & shortTerms(3) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 13}) & longTerms(3) & termB & termA & shortTerms(1) & shortTerms(2) & shortTerms(3) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 13, 14, 15, 16}) & termA & termB & shortTerms(1) & shortTerms(2) & shortTerms(3) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 0}) & termE & termC & termB & longTerms(1) & longTerms(2) & longTerms(3) & termD & shortTerms(2) & shortTerms(3) & shortTerms(4) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 3}) & termB & longTerms(2) & longTerms(3) & shortTerms(2) & shortTerms(3) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 3, 4, 13, 16}) & longTerms(3) & shortTerms(2) & shortTerms(3) & shortTerms(6) & StringTable.GetResourceString(74466)

        ' A nine-element array means eight real exclusions and the Case 8 branch, leaving rows 1,
        ' 2, 6 to 12, 18 and 19.
        report = report & BuildRecordsExcluding({0, 3, 4, 5, 13, 14, 15, 16, 17}) & shortTerms(2) & shortTerms(3) & StringTable.GetResourceString(74466)


        report = report & BuildRecordsExcluding({0, 1}) & termC & termB & longTerms(1) & longTerms(2) & longTerms(3) & termD & shortTerms(3) & shortTerms(4) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 1, 3, 7, 16}) & longTerms(2) & longTerms(3) & shortTerms(3) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 1, 3, 4, 7, 8, 13, 16, 17}) & longTerms(3) & shortTerms(3) & shortTerms(6) & StringTable.GetResourceString(74466)

        ' Fourteen elements give thirteen exclusions; the terms for this group are added by the
        ' next statement.
        report = report & BuildRecordsExcluding({0, 1, 3, 4, 5, 7, 8, 9, 13, 14, 15, 16, 17, 18})

        report = report & shortTerms(3) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 1, 2, 6, 16}) & termC & termB & termD & longTerms(1) & longTerms(2) & longTerms(3) & shortTerms(4) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        report = report & BuildRecordsExcluding({0, 1, 2, 3, 6, 7, 10, 16, 17}) & longTerms(2) & longTerms(3) & shortTerms(5) & shortTerms(6) & StringTable.GetResourceString(74466)

        ' These thirteen exclusions leave records 5, 9, 12, 14, 15 and 19, and the terms for this
        ' group follow on the next statement.
        report = report & BuildRecordsExcluding({0, 1, 2, 3, 4, 6, 7, 8, 10, 11, 13, 16, 17, 18})

        report = report & longTerms(3) & shortTerms(6) & StringTable.GetResourceString(74466)


        report = report & StringTable.GetResourceString(1063722)

        Return report

    End Function


    ''' <summary>
    ''' Adds the controls for row index at horizontal position startLeft and stores each add result
    ''' in results at 40, 50, 60, 70 or 80 plus index. The results array must therefore hold at
    ''' least 81+index entries. Index must be between 0 and 6 to stay within connectors, and index 0
    ''' would give an empty connector.
    ''' </summary>
    Private Sub FillRowButtons(ByVal index As Integer, ByRef panel As PanelBuilder.PanelContext, ByRef results() As String, ByVal startLeft As Integer)

        Dim listSource As String
        ' Entry 0 is empty so that connectors can be indexed directly by the row number starting
        ' at 1.
        Dim connectors() As String = New String(6) {"", StringTable.GetResourceString(1062784), StringTable.GetResourceString(1062796), StringTable.GetResourceString(1062808), StringTable.GetResourceString(1062820), StringTable.GetResourceString(1062832), StringTable.GetResourceString(1062844)}
        Dim labelLeft, comboLeft, listLeft, nextLeft As Integer
        Dim listWidth As Integer


        ' Positions run left to right from startLeft: the combo sits 30 after the label, the list
        ' 52 after the combo, and the next column 7 past the list's width of 110. With startLeft
        ' 10 these are 40, 92 and 209.
        labelLeft = startLeft
        comboLeft = labelLeft + 30
        listLeft = comboLeft + 52
        listWidth = 110
        nextLeft = listLeft + listWidth + 7

        results(80 + index) = panel.AddLabel(connectors(index), labelLeft)
        panel.EndUpdate()

        results(70 + index) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & connectors(index) & StringTable.GetResourceString(1063748), StringTable.GetResourceString(9731), 1817, 3323, "", 45, comboLeft, 3)

        ' The list source cites the slots of this row's 60 and 40 combos, joined by resource
        ' 1063771; with index 2 it refers to slots 62 and 42.
        listSource = StringTable.GetResourceString(835657) & CStr(60 + index) & StringTable.GetResourceString(1063771) & CStr(40 + index)

        results(50 + index) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1063727) & connectors(index) & StringTable.GetResourceString(1063778), 1, 1812, 3324, listSource, listWidth, listLeft, 3)

        ' This combo and the next one both start at nextLeft, with widths of 270 and 100.
        results(60 + index) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & connectors(index) & StringTable.GetResourceString(1063799), StringTable.GetResourceString(315927), 1813, 3330, "", 270, nextLeft, 3)

        results(40 + index) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & connectors(index) & StringTable.GetResourceString(1063836), StringTable.GetResourceString(21503), 735, 3325, "", 100, nextLeft, 3)

        panel.BeginUpdate()

    End Sub

End Module
