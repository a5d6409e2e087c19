''' <summary>
''' Builds one of ten stage screens, chosen by p_i from 830 to 839. It fills the caller's sheet
''' name, question count and question-name array, then drives the panel context p_n through a fixed
''' sequence of LayoutBuilder5 calls. Every case opens the same way: it resizes the name array to
''' 251 slots, adds a panel at row 153 and stores the summary question's name in slot 1. Each later
''' builder gets the same p_QuestionNames array and p_n, so all steps share one name table and one
''' panel context. The cases differ mainly in the integer selectors and resource keys they pass and
''' in which optional steps they run.
''' </summary>
Module DialogueScripts
    ''' <summary>
    ''' All five parameters are ByRef, so the new sheet name, question count and question-name array
    ''' are visible to the caller after return. If p_i is outside 830–839, no Case matches and none
    ''' of them, nor p_n, is touched.
    ''' </summary>
    Public Sub BuildStage(ByRef p_i As Integer, ByRef p_SheetName As String, ByRef p_iNumQuestions As Integer, ByRef p_QuestionNames() As String, ByRef p_n As PanelBuilder.PanelContext)

        Dim strQuestion As String
        Dim iRow As Integer
        ' Always three headings, passed to BuildTables beside the three-entry iLinesperQuestion
        ' array.
        Dim Heading() As String
        ' Sized to three entries in every case, and entry 0 is 3692 in all ten cases; only entries
        ' 1 and 2 vary.
        Dim iLinesperQuestion() As Integer
        ' The same variable goes to SetKeyCodes and then to PanelBuilder.AddSmallButtons within
        ' each case.
        Dim oHelpScreen As PanelBuilder.PassSectionWriter
        Dim iQuestionName As Integer


        ' Each branch is self-contained: it runs the whole build sequence for its stage and shares
        ' no branch-local setup with the others.
        Select Case p_i
            Case 830
                ' Every case uses the same resource key for the sheet name, so all ten stages
                ' report the same sheet.
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ' ReDim without Preserve replaces the caller's array with a fresh one of 251
                ' elements, indices 0 to 250, so any names the caller held are discarded. Because
                ' the parameter is ByRef, the caller sees the new array.
                ReDim p_QuestionNames(p_iNumQuestions)

                ' Every case starts at row 153, and the same iRow variable is later passed to
                ' BuildButtonPanel, PopulateVariantButtons and, in 835–839, FillStateRows.
                iRow = 153
                ' This is the three-argument form used by 830–835 and 838. Cases 836, 837 and 839
                ' call a four-argument form with -1 inserted third.
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                ' The summary question's name goes into slot 1, and this code never writes slot 0.
                ' Its arguments and resource key are identical across all ten cases.
                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                ' The FillThresholdRows selector varies by case: 4, 4, 5, 3, 4 for 830–834, 1 for
                ' 835–838 and 0 for 839.
                LayoutBuilder5.FillThresholdRows(4, p_QuestionNames, p_n)

                ' Each case that calls FillEntriesByCode passes its own selector: 6 to 10 for
                ' 830–834, then 0, 1 and 2 for 835–837, and 3 for 839. Case 838 skips this call.
                LayoutBuilder5.FillEntriesByCode(6, p_QuestionNames, p_n)

                ' The first argument is 0 in 830, 831, 836 and 837 and 1 in the other six cases.
                LayoutBuilder5.BuildButtonPanel(0, iRow, p_QuestionNames, p_n)

                ' PopulateVariantButtons gets the same arguments in all ten cases, so only the
                ' shared state built before it differs.
                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                ' Each case passes its own range-label selector: 5 to 9 for 830–834, 0 for 835 and
                ' 10 to 13 for 836–839.
                LayoutBuilder5.BuildRangeLabels(5, p_QuestionNames, p_n)

                ' ReDim with upper bound 2 yields three elements, indices 0 to 2.
                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5506
                iLinesperQuestion(2) = 5507

                ' Cases 830 and 831 share only the first heading key. The other two keys differ
                ' between them.
                Heading = New String() {StringTable.GetResourceString(879719), StringTable.GetResourceString(1156679), StringTable.GetResourceString(1186772)}

                ' The first argument is 1 in 830–834 and 0 in 835–839, which matches the split
                ' where FillStateRows is added after this call.
                LayoutBuilder5.BuildTables(1, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                ' The second argument changes per case (6, 6, 7, 8, 6, 3, 2, 4, 10, 1 for
                ' 830–839). The first is always 0.
                LayoutBuilder5.ConfigureControls(0, 6, p_QuestionNames, p_n)

                ' SetKeyCodes always runs just before AddSmallButtons, and both receive
                ' oHelpScreen.
                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                ' The first argument is case-specific (4078 for both 830 and 831, then 4081, 4084,
                ' 4087, 4089, 4103, 4106, 4119, 4117). The final 150 is the same in every case.
                PanelBuilder.AddSmallButtons(4078, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(2, p_QuestionNames, p_n)

                ' The first argument is 0 for 830–834 and 1 for 835–839. The second runs 3, 3, 4,
                ' 5, 6 in the first group and 0, 1, 2, 7, 4 in the second.
                LayoutBuilder5.BuildButtonLayout2(0, 3, p_QuestionNames, p_n)

            ' Matches 830 apart from the FillEntriesByCode and BuildRangeLabels selectors (7 and
            ' 6), the third line count 5511 and the last two heading keys.
            Case 831
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(4, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(7, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(6, p_QuestionNames, p_n)

                iQuestionName = 2058

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5506
                ' Only this entry differs from case 830, which uses 5507.
                iLinesperQuestion(2) = 5511

                Heading = New String() {StringTable.GetResourceString(879719), StringTable.GetResourceString(871115), StringTable.GetResourceString(892473)}

                LayoutBuilder5.BuildTables(1, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 6, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4078, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(2, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(0, 3, p_QuestionNames, p_n)

            ' Case 832 is the first to pass 1 to BuildButtonPanel and to use 5522 as the third
            ' line count, which 833 and 834 also use.
            Case 832
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(5, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(8, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(7, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5506
                iLinesperQuestion(2) = 5522

                ' The same key is read three times, so all three headings are identical. Cases 833
                ' and 834 repeat this exact array.
                Heading = New String() {StringTable.GetResourceString(89543), StringTable.GetResourceString(89543), StringTable.GetResourceString(89543)}

                LayoutBuilder5.BuildTables(1, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 7, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4081, oHelpScreen, p_QuestionNames, p_n, 150)

                ' BuildLayout selectors differ by case: 2, 2, 0, 1, 2 for 830–834 and 3, 4, 5, 10,
                ' 7 for 835–839.
                LayoutBuilder5.BuildLayout(0, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(0, 4, p_QuestionNames, p_n)

            ' Same shape as 832, with threshold selector 3, entry selector 9, range selector 8 and
            ' small-button code 4084.
            Case 833
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(3, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(9, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(8, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5506
                iLinesperQuestion(2) = 5522

                Heading = New String() {StringTable.GetResourceString(89543), StringTable.GetResourceString(89543), StringTable.GetResourceString(89543)}

                LayoutBuilder5.BuildTables(1, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 8, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4084, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(1, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(0, 5, p_QuestionNames, p_n)

            ' Same shape as 832 and 833, with threshold selector 4, entry selector 10 and range
            ' selector 9. It returns to ConfigureControls selector 6, as used by 830 and 831.
            Case 834
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(4, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(10, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(9, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5506
                iLinesperQuestion(2) = 5522

                Heading = New String() {StringTable.GetResourceString(89543), StringTable.GetResourceString(89543), StringTable.GetResourceString(89543)}

                LayoutBuilder5.BuildTables(1, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 6, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4087, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(2, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(0, 6, p_QuestionNames, p_n)

            ' Case 835 opens the second group. BuildTables gets 0, line counts become 3692, 5529,
            ' 5528, FillStateRows is added, and BuildButtonLayout2 gets 1 as its first argument.
            Case 835
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(1, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(0, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(0, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5529
                iLinesperQuestion(2) = 5528

                ' Cases 835, 836 and 839 use this same heading triple. Cases 837 and 838 change
                ' some or all of it.
                Heading = New String() {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}

                LayoutBuilder5.BuildTables(0, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                ' FillStateRows is called only in 835–839. It always runs after BuildTables and
                ' before BuildMainScreen, with selector 1 and the shared iRow.
                LayoutBuilder5.FillStateRows(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 3, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4089, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(3, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(1, 0, p_QuestionNames, p_n)

            ' Same as 835 except for the four-argument AddPanel, BuildButtonPanel selector 0 and
            ' its own entry, range, control, button and layout selectors.
            Case 836
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                ' The four-argument overload inserts -1 before the True flag. Cases 837 and 839
                ' use the same form.
                p_n.AddPanel(iRow, 270, -1, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(1, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(1, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(10, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5529
                iLinesperQuestion(2) = 5528

                Heading = New String() {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}

                LayoutBuilder5.BuildTables(0, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.FillStateRows(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 2, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4103, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(4, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(1, 1, p_QuestionNames, p_n)

            ' Shares 836's panel call, line counts and first heading key. The second and third
            ' headings use different keys.
            Case 837
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, -1, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(1, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(2, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(11, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5529
                iLinesperQuestion(2) = 5528

                ' Only the first key is shared with 835 and 836.
                Heading = New String() {StringTable.GetResourceString(21503), StringTable.GetResourceString(992167), StringTable.GetResourceString(9734)}

                LayoutBuilder5.BuildTables(0, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.FillStateRows(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 4, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4106, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(5, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(1, 2, p_QuestionNames, p_n)

            ' Uses the three-argument AddPanel like the first group, but keeps the second group's
            ' tables and state rows.
            Case 838
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                ' Unlike every other case, 838 goes straight from FillThresholdRows to
                ' BuildButtonPanel, with no FillEntriesByCode call in between.
                LayoutBuilder5.FillThresholdRows(1, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(12, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                iLinesperQuestion(1) = 5529
                iLinesperQuestion(2) = 5528

                ' All three heading keys here are used by no other case.
                Heading = New String() {StringTable.GetResourceString(89550), StringTable.GetResourceString(871232), StringTable.GetResourceString(871349)}

                LayoutBuilder5.BuildTables(0, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.FillStateRows(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                ' Selector 10 is the highest ConfigureControls value in the module, and 838 also
                ' passes the highest BuildLayout selector, 10.
                LayoutBuilder5.ConfigureControls(0, 10, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4119, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(10, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonLayout2(1, 7, p_QuestionNames, p_n)

            ' The only case passing 0 to FillThresholdRows and the only one using 5541 and 5540
            ' for the second and third line counts.
            Case 839
                p_SheetName = StringTable.GetResourceString(878039)
                p_iNumQuestions = 250
                ReDim p_QuestionNames(p_iNumQuestions)

                iRow = 153
                p_n.AddPanel(iRow, 270, -1, True)

                strQuestion = StringTable.GetResourceString(1186740)

                p_QuestionNames(1) = p_n.BuildSummary(1, 944, 3690, strQuestion, 155)

                LayoutBuilder5.FillThresholdRows(0, p_QuestionNames, p_n)

                LayoutBuilder5.FillEntriesByCode(3, p_QuestionNames, p_n)

                LayoutBuilder5.BuildButtonPanel(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.PopulateVariantButtons(0, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildRangeLabels(13, p_QuestionNames, p_n)

                ReDim iLinesperQuestion(2)
                iLinesperQuestion(0) = 3692
                ' Entries 1 and 2 here replace the 5529 and 5528 pair used by 835–838.
                iLinesperQuestion(1) = 5541
                iLinesperQuestion(2) = 5540

                Heading = New String() {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}

                LayoutBuilder5.BuildTables(0, iLinesperQuestion, Heading, p_QuestionNames, p_n)

                LayoutBuilder5.FillStateRows(1, iRow, p_QuestionNames, p_n)

                LayoutBuilder5.BuildMainScreen(0, p_QuestionNames, p_n)

                LayoutBuilder5.ConfigureControls(0, 1, p_QuestionNames, p_n)

                LayoutBuilder5.SetKeyCodes(0, oHelpScreen)

                PanelBuilder.AddSmallButtons(4117, oHelpScreen, p_QuestionNames, p_n, 150)

                LayoutBuilder5.BuildLayout(7, p_QuestionNames, p_n)

                ' As in every case, BuildButtonLayout2 is the last step of the sequence. Here it
                ' gets selectors 1 and 4.
                LayoutBuilder5.BuildButtonLayout2(1, 4, p_QuestionNames, p_n)


        End Select

    End Sub

End Module
