' Builds the text and subheadings of a statistical report from small integer codes. Every label
' comes from StringTable.GetResourceString. The Append…Row and AppendReportClause routines grow a
' ByRef string. The cell routines pass one composed line at a time to
' ArgumentBridge.AddFirstSubheading. AllocateStrata reads panel values to size up to ten sets and
' numbers their strata consecutively in a WinRatioStrataDetailType record, and it hands the index
' tables back to its caller.
Partial Module LayoutBuilder5
    Public Sub AppendDetailRow(ByVal testType As Integer, ByVal option1 As Integer, ByVal option2 As Integer, ByVal firstValue As Double, ByVal secondValue As Double, ByRef firstText As String, ByRef secondText As String, ByVal leadValue As Double, ByRef leadText As String, ByRef report As String)
        ' The lead value and lead text are always written first, even when testType matches no
        ' case below. Each AppendText call returns the grown report, which is assigned back so the
        ' next call builds on it.
        report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229745), leadValue.ToString, StringTable.GetResourceString(249219))
        report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229754), leadText, StringTable.GetResourceString(249219))
        Select Case testType
            Case 0
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            ' testType 1 is the only case that writes secondValue as the second entry; cases 0, 2,
            ' 3 and 4 write firstText there. The first entry is firstValue in every case.
            Case 1
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), secondValue.ToString, StringTable.GetResourceString(249219))
            Case 2
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            Case 3
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            Case 4
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
        End Select
    End Sub
    Public Sub AppendReportClause(ByVal section As Integer, ByVal testType As Integer, ByVal designType As Integer, ByVal sides As Integer, ByRef text As String)
        Dim suffix As String
        ' A sides value of exactly 2 picks one suffix, and any other value, including 0 or 1,
        ' picks the other. The suffix is appended to the test name for types 0, 1, 2 and 4.
        If sides = 2 Then
            suffix = StringTable.GetResourceString(30535)
        Else
            suffix = StringTable.GetResourceString(1097559)
        End If
        Dim testName As String
        Select Case testType
            Case 0
                testName = StringTable.GetResourceString(1226557) & suffix
            Case 1
                testName = StringTable.GetResourceString(1226578) & suffix
            Case 2
                testName = StringTable.GetResourceString(1226587) & suffix
            ' Type 3 takes a whole name of its own for each sides choice, so it never has the
            ' suffix added.
            Case 3
                If sides = 2 Then
                    testName = StringTable.GetResourceString(1226634)
                Else
                    testName = StringTable.GetResourceString(1226669)
                End If
            Case 4
                testName = StringTable.GetResourceString(1226587) & suffix
        End Select
        ' Sections 0 and 1 share the same opening piece and test name but differ in the piece
        ' after it. Any other section leaves text unchanged. If testType is outside 0 to 4,
        ' testName stays Nothing, and VB's & operator treats that as an empty string.
        Select Case section
            Case 0
                text = text & StringTable.GetResourceString(1226815) & testName & StringTable.GetResourceString(1229781)
                text = text & StringTable.GetResourceString(1229884)
                text = text & StringTable.GetResourceString(1227399)
                If testType = 2 Then text = text & StringTable.GetResourceString(1230022)
                ' In a single-line If, statements joined by a colon all belong to the Then branch,
                ' so both pieces are appended only when testType is 4.
                If testType = 4 Then text = text & (StringTable.GetResourceString(1230284)) : text = text & (StringTable.GetResourceString(1230582))
                ' When Globals.ShowDetails is 0, a closing piece is added at the end; any nonzero
                ' value omits it.
                If Globals.ShowDetails = 0 Then text = text & (StringTable.GetResourceString(1227468))
            Case 1
                text = text & StringTable.GetResourceString(1226815) & testName & StringTable.GetResourceString(1227941)
                ' designType picks the body of section 1. Types 1 and 3 share their first piece
                ' but differ in the next two, and values outside 0 to 4 add no body.
                Select Case designType
                    Case 0
                        text = text & StringTable.GetResourceString(1230740)
                        text = text & (StringTable.GetResourceString(1230926))
                    Case 1
                        text = text & StringTable.GetResourceString(1231001)
                        text = text & (StringTable.GetResourceString(1231096))
                        text = text & (StringTable.GetResourceString(1231248))
                    Case 2
                        text = text & StringTable.GetResourceString(1231363)
                        text = text & (StringTable.GetResourceString(1231519))
                    Case 3
                        text = text & StringTable.GetResourceString(1231001)
                        text = text & (StringTable.GetResourceString(1231679))
                        text = text & (StringTable.GetResourceString(1231790))
                    Case 4
                        text = text & StringTable.GetResourceString(1231936)
                        text = text & (StringTable.GetResourceString(1232094))
                End Select
                ' These test-type additions repeat those of section 0. They come after the design
                ' body, so their position in the text depends on the section.
                If testType = 2 Then text = text & (StringTable.GetResourceString(1230022))
                If testType = 4 Then text = text & (StringTable.GetResourceString(1230284)) : text = text & (StringTable.GetResourceString(1230582))
                ' Section 1 uses a different closing piece from section 0 under the same
                ' ShowDetails = 0 condition.
                If Globals.ShowDetails = 0 Then text = text & (StringTable.GetResourceString(1232328))
        End Select
    End Sub
    Public Sub AppendSummaryRow(ByVal testType As Integer, ByVal option1 As Integer, ByVal option2 As Integer, ByVal firstValue As Double, ByVal secondValue As Double, ByRef firstText As String, ByRef secondText As String, ByRef report As String)
        ' This matches AppendDetailRow without the two lead entries. Only testType 1 writes
        ' secondValue; the others write firstText. A testType outside 0 to 4 leaves report
        ' unchanged.
        Select Case testType
            Case 0
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            Case 1
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), secondValue.ToString, StringTable.GetResourceString(249219))
            Case 2
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            Case 3
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
            Case 4
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229763), firstValue.ToString, StringTable.GetResourceString(249219))
                report = NumberFormatter.AppendText(report, StringTable.GetResourceString(1229772), firstText, StringTable.GetResourceString(249219))
        End Select
    End Sub
    Public Sub WriteLabelCell(ByVal labelType As Integer, ByVal count As Integer, ByVal value As Double, ByRef header As PanelObjects.HeType)
        Dim prefix As String
        ' Every branch joins this prefix to a label, and every call passes 3 as the final
        ' argument.
        prefix = StringTable.GetResourceString(1224947)
        Select Case labelType
            Case 0
                ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232427)), header, 3)
            Case 1
                ' The number shown is count minus one, so a count of 6 prints 5, and a count of 0
                ' prints -1.
                ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232466)) & (count - 1).ToString & (StringTable.GetResourceString(39297)), header, 3)
            Case 2
                ' value is printed with Double.ToString, so 2.5 appears as "2.5" in the current
                ' culture's format.
                ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232531)) & value.ToString & (StringTable.GetResourceString(39297)), header, 3)
        End Select
    End Sub
    Public Sub AppendMarkerLines(ByVal section As Integer, ByVal firstKind As Integer, ByVal secondKind As Integer, ByVal firstSection As Integer, ByVal secondSection As Integer, ByRef header As PanelObjects.HeType)
        Dim prefix As String
        prefix = StringTable.GetResourceString(1232586)
        ' The Case labels are variables, so they are compared at run time and the first match
        ' wins. If firstSection equals secondSection, only the firstKind branch runs. A section
        ' matching neither writes nothing.
        Select Case section
            Case firstSection
                Select Case firstKind
                    ' Kinds 0 and 2 print the same label. That label is also used for secondKind
                    ' 0, and the label for kind 3 is used again for secondKind 1.
                    Case 0, 2
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232635)), header, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232706)), header, 3)
                    Case 3
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232771)), header, 3)
                End Select
            Case secondSection
                ' Only secondKind values 0 and 1 produce a line; any other value writes nothing.
                Select Case secondKind
                    Case 0
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232635)), header, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232771)), header, 3)
                End Select
        End Select
    End Sub
    Public Sub AppendStatusCell(ByVal section As Integer, ByVal kind As Integer, ByVal skipSection As Integer, ByVal targetSection As Integer, ByRef header As PanelObjects.HeType)
        Dim prefix As String
        ' skipSection is tested first and has an empty body. When section equals both skipSection
        ' and targetSection, nothing is written; any other section also writes nothing.
        Select Case section
            Case skipSection

            Case targetSection
                prefix = StringTable.GetResourceString(1232872)
                ' Case order does not affect which branch runs, because the constants are
                ' distinct. Each of kinds 0 to 4 writes its own label, and any other kind writes
                ' nothing.
                Select Case kind
                    Case 0
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232909)), header, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1232962)), header, 3)
                    Case 3
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233100)), header, 3)
                    Case 2
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233232)), header, 3)
                    Case 4
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233368)), header, 3)
                End Select
        End Select
    End Sub
    Public Sub AppendNoteCell(ByVal section As Integer, ByVal kind As Integer, ByVal skipSection As Integer, ByVal targetSection As Integer, ByRef header As PanelObjects.HeType)
        Dim prefix As String
        ' This follows AppendStatusCell: the same skip-first rule and the same prefix, with a
        ' different label for each kind from 0 to 4.
        Select Case section
            Case skipSection

            Case targetSection
                prefix = StringTable.GetResourceString(1232872)
                Select Case kind
                    Case 0
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233530)), header, 3)
                    Case 1
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233583)), header, 3)
                    Case 2
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233731)), header, 3)
                    Case 3
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233852)), header, 3)
                    Case 4
                        ArgumentBridge.AddFirstSubheading(prefix & (StringTable.GetResourceString(1233994)), header, 3)
                End Select
        End Select
    End Sub
    Public Sub ResetSetCounts(ByVal section As Integer, ByVal firstKind As Integer, ByVal secondKind As Integer, ByVal firstSection As Integer, ByVal secondSection As Integer, ByRef count As Integer, ByRef labels() As String, ByRef notes() As String)
        Dim text As String
        ' count is set to 5 before the section test, so the caller's value is overwritten whatever
        ' section is passed.
        count = 5
        Select Case section
            Case firstSection

            Case secondSection
                text = StringTable.GetResourceString(1234166)
        End Select
    End Sub
    Public Sub ValidateSetLayout(ByVal section As Integer, ByVal firstKind As Integer, ByVal secondKind As Integer, ByVal firstSection As Integer, ByVal secondSection As Integer, ByRef count As Integer, ByRef labels() As String, ByRef notes() As String)
        Dim text As String
        ' As in ResetSetCounts, count becomes 5 on every call. labels and notes are passed ByRef
        ' but are not assigned here.
        count = 5
        Select Case section
            Case firstSection
                Select Case firstKind
                    Case 0
                    Case 2

                    Case 1, 3

                End Select
            Case secondSection
                text = StringTable.GetResourceString(1234225)
                Select Case secondKind
                    Case 3
                    Case 4
                    Case 0
                    Case 1
                    Case 2
                End Select
        End Select
    End Sub
    Public Sub AllocateStrata(ByVal mode As Integer, ByRef countIndexes() As Integer, ByRef secondIndexes() As Integer, ByRef thirdIndexes() As Integer, ByRef fourthIndexes() As Integer, ByRef fifthIndexes() As Integer, ByRef sixthIndexes() As Integer, ByRef strata As WinRatioTypes.WinRatioStrataDetailType, ByRef panels() As PanelObjects.PanelObjType, ByRef setSizes() As Integer, ByRef strataCount As Integer)
        Dim l_ns As Integer, l_ng As Integer, l_Niw As Integer, l_Nparms As Integer
        ' Each table has 11 entries, and slot 0 holds 0 so that a set number from 1 to 10 indexes
        ' its panel directly. Only countIndexes is read here; the other five are returned to the
        ' caller through ByRef.
        countIndexes = New Integer() {0, 143, 144, 73, 74, 75, 77, 78, 79, 145, 146}
        secondIndexes = New Integer() {0, 167, 180, 182, 184, 186, 206, 207, 208, 209, 210}
        thirdIndexes = New Integer() {0, 290, 291, 292, 293, 294, 295, 296, 297, 298, 299}
        fourthIndexes = New Integer() {0, 65, 66, 67, 68, 69, 123, 124, 125, 126, 127}
        fifthIndexes = New Integer() {0, 195, 196, 197, 198, 199, 200, 201, 202, 204, 205}
        sixthIndexes = New Integer() {0, 280, 281, 282, 283, 284, 285, 286, 287, 288, 289}
        ' A zero in the first value of panel 107 limits the layout to 5 sets; any other value
        ' allows 10.
        If panels(107).Values2(0) = 0 Then
            strata.MaxSets = 5
        Else
            strata.MaxSets = 10
        End If
        ' ReDim without Preserve gives fresh arrays with indices 0 to 10, all zeros. Sets beyond
        ' MaxSets, and sets with no strata, keep 0 in FirstStrataInSet and setSizes.
        ReDim strata.FirstStrataInSet(10)
        ReDim setSizes(10)
        ReDim strata.MultSet(10)
        ReDim strata.PcntSet(10)
        ReDim strata.NiSet(10)
        strata.NumStrata = 0
        ' The size of each set comes from its panel's first value, converted with CInt and then
        ' made positive with Abs. CInt rounds to the nearest integer, and halves go to the even
        ' one, so -2.6 gives 3 and 2.5 gives 2. Strata are numbered from 1 in set order.
        For l_Niw = 1 To strata.MaxSets
            setSizes(l_Niw) = System.Math.Abs(CInt(panels(countIndexes(l_Niw)).Values2(0)))
            If setSizes(l_Niw) >= 1 Then
                ' For example, sizes 2, 0 and 3 for sets 1 to 3 give FirstStrataInSet(1) = 1 and
                ' FirstStrataInSet(3) = 3, with NumStrata ending at 5.
                strata.FirstStrataInSet(l_Niw) = strata.NumStrata + 1
                strata.NumStrata = strata.NumStrata + setSizes(l_Niw)
            End If
        Next l_Niw
        strataCount = strata.NumStrata
        ' SetId has indices 0 to NumStrata, and slot 0 is left unused. With no strata at all, the
        ' array has only slot 0 and the loop below writes nothing.
        ReDim strata.SetId(strata.NumStrata)
        l_ng = 0
        ' This loop must follow the sizing loop because it reads setSizes. It maps each stratum
        ' number to its set: with sizes 2, 0 and 3, SetId(1 to 5) becomes 1, 1, 3, 3, 3.
        For l_ns = 1 To strata.MaxSets
            For l_Nparms = 1 To setSizes(l_ns)
                l_ng = l_ng + 1
                strata.SetId(l_ng) = l_ns
            Next l_Nparms
        Next l_ns
    End Sub
End Module
