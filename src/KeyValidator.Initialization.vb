' Initialize fills shared state in Globals in a fixed sequence: numeric defaults, a powers-of-ten
' table, and three label arrays read from the string table. After that, TableLoader loads tables
' and defaults. Only then is a single default normality-test entry created, and only if loading
' left none. Edition gives three alias names that share values with its first three members.
Imports NCSS1
Imports TXTextControl
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports System.Math

Partial Module KeyValidator

    ''' <summary>
    ''' Callers should run this before code that reads these Globals fields, since every value here
    ''' is assigned rather than computed on demand.
    ''' </summary>
    Public Sub Initialize()
        Globals.DefaultPrecision = 8
        Globals.DefaultFactor = 0.072
        Globals.DefaultLevel = 3
        Globals.MaxPower = 10
        ' ReDim with upper bound 10 gives 11 slots (0 to 10), which matches the loop running 0 To
        ' MaxPower; the two must change together or the loop writes past the array.
        ReDim Globals.PowersOfTen(10)

        For Nav As Integer = 0 To Globals.MaxPower
            ' Each slot holds a Double, so slot 3 holds 1000 and slot 10 holds 1E10.
            Globals.PowersOfTen(Nav) = 10 ^ Nav
        Next

        ' The Titles and Subtitles arrays are each filled with the same 17 resource ids in the
        ' same order, so each index gives identical text in both arrays.
        Globals.TitleLabels(0) = StringTable.GetResourceString(278070)
        Globals.TitleLabels(1) = StringTable.GetResourceString(278095)
        Globals.TitleLabels(2) = StringTable.GetResourceString(278124)
        Globals.TitleLabels(3) = StringTable.GetResourceString(278155)
        Globals.TitleLabels(4) = StringTable.GetResourceString(278188)
        Globals.TitleLabels(5) = StringTable.GetResourceString(278223)
        Globals.TitleLabels(6) = StringTable.GetResourceString(278260)
        Globals.TitleLabels(7) = StringTable.GetResourceString(278299)
        Globals.TitleLabels(8) = StringTable.GetResourceString(278340)
        Globals.TitleLabels(9) = StringTable.GetResourceString(278383)
        Globals.TitleLabels(10) = StringTable.GetResourceString(278428)
        Globals.TitleLabels(11) = StringTable.GetResourceString(278475)
        Globals.TitleLabels(12) = StringTable.GetResourceString(278524)
        Globals.TitleLabels(13) = StringTable.GetResourceString(278575)
        Globals.TitleLabels(14) = StringTable.GetResourceString(278628)
        Globals.TitleLabels(15) = StringTable.GetResourceString(278683)
        Globals.TitleLabels(16) = StringTable.GetResourceString(278740)
        Globals.SubtitleLabels(0) = StringTable.GetResourceString(278070)
        Globals.SubtitleLabels(1) = StringTable.GetResourceString(278095)
        Globals.SubtitleLabels(2) = StringTable.GetResourceString(278124)
        Globals.SubtitleLabels(3) = StringTable.GetResourceString(278155)
        Globals.SubtitleLabels(4) = StringTable.GetResourceString(278188)
        Globals.SubtitleLabels(5) = StringTable.GetResourceString(278223)
        Globals.SubtitleLabels(6) = StringTable.GetResourceString(278260)
        Globals.SubtitleLabels(7) = StringTable.GetResourceString(278299)
        Globals.SubtitleLabels(8) = StringTable.GetResourceString(278340)
        Globals.SubtitleLabels(9) = StringTable.GetResourceString(278383)
        Globals.SubtitleLabels(10) = StringTable.GetResourceString(278428)
        Globals.SubtitleLabels(11) = StringTable.GetResourceString(278475)
        Globals.SubtitleLabels(12) = StringTable.GetResourceString(278524)
        Globals.SubtitleLabels(13) = StringTable.GetResourceString(278575)
        Globals.SubtitleLabels(14) = StringTable.GetResourceString(278628)
        Globals.SubtitleLabels(15) = StringTable.GetResourceString(278683)
        Globals.SubtitleLabels(16) = StringTable.GetResourceString(278740)

        ' Index 0 reuses the first id from the title list, and indexes 1 to 9 use their own ids.
        Globals.NoteLabels(0) = StringTable.GetResourceString(278070)
        Globals.NoteLabels(1) = StringTable.GetResourceString(278799)
        Globals.NoteLabels(2) = StringTable.GetResourceString(278828)
        Globals.NoteLabels(3) = StringTable.GetResourceString(278859)
        Globals.NoteLabels(4) = StringTable.GetResourceString(278892)
        Globals.NoteLabels(5) = StringTable.GetResourceString(278927)
        Globals.NoteLabels(6) = StringTable.GetResourceString(278964)
        Globals.NoteLabels(7) = StringTable.GetResourceString(279003)
        Globals.NoteLabels(8) = StringTable.GetResourceString(279044)
        Globals.NoteLabels(9) = StringTable.GetResourceString(279087)
        ' The last note label comes from an id far outside the other ranges.
        Globals.NoteLabels(10) = StringTable.GetResourceString(3428)

        ' The tables are loaded before the defaults, and the count check below runs after both
        ' calls.
        TableLoader.LoadTables()
        TableLoader.LoadDefaults()

        ' This acts as a fallback for when loading produced no normality tests.
        If Globals.NormalityTestCount = 0 Then
            ReDim Globals.NormalityTests(0)
            Globals.NormalityTestCount = 1
            Globals.NormalityTests(0).NumTests = 8
            ' NumTests is 8, so the ReDim gives NTest nine elements (0 to 8).
            ReDim Globals.NormalityTests(0).NTest(Globals.NormalityTests(0).NumTests)
        End If
    End Sub

    Public Enum Edition
        Primary
        Secondary
        Tertiary
        ''' <summary>
        ''' The aliases share underlying values 0, 1 and 2 with the first three members, so Full =
        ''' Primary compares as True.
        ''' </summary>
        Full = Primary
        Limited = Secondary
        Unlicensed = Tertiary
    End Enum
End Module
