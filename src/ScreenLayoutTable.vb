' Fills the string array of one procedure screen's layout, picked by procedureId (131 or 142), and
' returns that screen's title and the array's upper bound through ByRef parameters. Each case
' first resizes items. It then calls the PanelContext builder in a fixed sequence that opens
' panels and adds labels, range text boxes, check boxes, list entries and combo boxes, storing
' each returned string at a fixed slot. PanelBuilder.ParseFieldValues and
' PanelBuilder.AddSmallButtons also receive the array and the context partway through. Any other
' procedureId leaves every argument as it was.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Color
Imports TXTextControl
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports System.Drawing.Drawing2D
Imports FarPoint.Win
Module ScreenLayoutTable
    ''' <summary>
    ''' Callers read title, itemCount and items back after the call; context is only used through
    ''' its members here, never reassigned.
    ''' </summary>
    Public Sub BuildLayoutItems(ByRef procedureId As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef items() As String, ByRef context As PanelBuilder.PanelContext)
        ' Only case 131 fills this; case 142 calls the ParseFieldValues overload that takes no
        ' field indexes.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        ' There is no Case Else, so an unknown id returns without resizing items or changing title
        ' and itemCount.
        Select Case procedureId
            Case 131
                title = StringTable.GetResourceString(878039)
                itemCount = 90
                ' ReDim without Preserve drops whatever the caller's array held and gives indexes
                ' 0 to itemCount, here 91 slots; items(90) is the highest one used, and slot 0 and
                ' every slot not assigned below stay Nothing.
                ReDim items(itemCount)
                '-----------------------------------------------
                context.AddPanel(165, 270, True)
                ' Slot numbers do not follow call order: this panel fills 1, 37, 4, 32, 5, 34, 6,
                ' 31, 2, 33 and 3, so code that reads items must go by index, not by position on
                ' screen.
                items(1) = context.BuildSummary(2, 1909, context.FormatList(StringTable.GetResourceString(1012347), ""), 150)
                items(37) = context.AddLabel(StringTable.GetResourceString(1012376))
                ' The two trailing numbers after the width-like 110 differ from the range boxes'
                ' pairs below; each call site passes its own literal ids.
                items(4) = context.BuildComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942972), StringTable.GetResourceString(277044), 1910, 1453, 110)
                items(32) = context.AddLabel(StringTable.GetResourceString(301357))
                ' Each range text box gets its own range-type enum value, so changing one box's
                ' validation only means changing that argument.
                items(5) = context.AddRangeTextBox(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(900355), 309, 3380)
                items(34) = context.AddLabel(StringTable.GetResourceString(1012407))
                items(6) = context.AddRangeTextBox(Pass2023.Enums._RangeType.Prop_GE0_LE1, StringTable.GetResourceString(1012428), StringTable.GetResourceString(89543), 1563, 3377)
                items(31) = context.AddLabel(StringTable.GetResourceString(967014))
                items(2) = context.AddRangeTextBox(Pass2023.Enums._RangeType.Prop0p05, StringTable.GetResourceString(1012473), StringTable.GetResourceString(841744), 1562, 3379)
                items(33) = context.AddLabel(StringTable.GetResourceString(1012526))
                items(3) = context.AddRangeTextBox(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1012547), StringTable.GetResourceString(906942), 518, 2971)
                '----------------------------------------
                context.AddPanel(155, 60, True)
                items(30) = context.AddLabel(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The number passed here, 14, is the same index that receives the divider two
                ' lines down; case 142 keeps the same pairing with 46.
                items(28) = context.AddNumberedCheckBox(14)
                ' The divider is added between EndUpdate and BeginUpdate, and BeginUpdate is
                ' called again before the remaining controls, so the pair must stay balanced
                ' around it.
                context.EndUpdate()
                items(14) = context.AddDivider()
                context.BeginUpdate()
                ' Only three members of the structure are set; any others keep their default
                ' values when it is passed on.
                fieldIndexes.FirstCode = 85
                fieldIndexes.ThirdCode = 86
                fieldIndexes.SixthCode = 87
                ' Runs after the divider and before the five check boxes, receiving both items and
                ' context.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, fieldIndexes, items, context)

                ' The check boxes are added in First, Third, Fourth, Second, Fifth order into
                ' slots 16, 90, 89, 10 and 29.
                items(16) = context.AddFirstCheckBox()
                items(90) = context.AddThirdCheckBox()
                items(89) = context.AddFourthCheckBox()
                items(10) = context.AddSecondCheckBox()
                items(29) = context.AddFifthCheckBox()

                context.SetSize(165, 60)
                ' Both list items share the trailing arguments 5, 3361, 2331, 0, 0, 0 and differ
                ' only in their text.
                items(20) = context.AddListItem(StringTable.GetResourceString(1012547), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(1012582), 5, 3361, 2331, 0, 0, 0)
                items(26) = context.AddLabel(StringTable.GetResourceString(846160))
                ' Identical to the text box call in case 142, including 510, 0 and 80.
                items(13) = context.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Placed after the text box and before the third panel opens; the first argument
                ' differs per case (1913 here, 587 in case 142).
                PanelBuilder.AddSmallButtons(1913, items, context, 150)
                '-------------------------------------------
                context.AddPanel(170, 170, True)

                ' List options below use 2332 where the list items above use 2331, with otherwise
                ' identical arguments.
                items(18) = context.AddListPanel()
                context.SetSize(125, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor comes before the first column of combo boxes and RestoreCursor after
                ' it, with SetPosition supplying explicit values before the second column.
                context.SaveCursor()
                context.SetSize(115, 140)
                ' These combo boxes pass no width, unlike the sized controls elsewhere.
                items(38) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012670), StringTable.GetResourceString(1012729))

                items(41) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012762), StringTable.GetResourceString(882435))
                items(40) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                context.RestoreCursor()
                ' The first value here is 310; case 142 uses 325 at the same step.
                context.SetPosition(310, 105, 140)
                items(39) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012814), StringTable.GetResourceString(933016))
                items(7) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012837), StringTable.GetResourceString(1012860))
                items(42) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012889), StringTable.GetResourceString(900141))
                '----
            Case 142
                title = StringTable.GetResourceString(878039)
                itemCount = 303
                ' itemCount 303 yields 304 slots; items(303) at the fourth check box is the
                ' highest index used.
                ReDim items(itemCount)
                ' Only this first panel passes True in case 142, while every AddPanel call in case
                ' 131 passes it.
                context.AddPanel(173, 270, True)
                items(1) = context.BuildSummary(6, 586, context.FormatList(StringTable.GetResourceString(1012912), ""), 150)

                items(302) = context.AddLabel(StringTable.GetResourceString(177716))
                items(7) = context.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1013060), StringTable.GetResourceString(878214), 150)
                items(5) = context.AddCheckBox(StringTable.GetResourceString(1013081), 0, 1443)
                items(38) = context.AddLabel(StringTable.GetResourceString(247586))
                items(39) = context.AddLabel(StringTable.GetResourceString(277655))

                items(292) = context.AddLabel(StringTable.GetResourceString(841678))
                ' Power and Alpha range types, each with its own pair of trailing numbers.
                items(9) = context.AddRangeTextBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)
                items(8) = context.AddRangeTextBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                items(293) = context.AddLabel(StringTable.GetResourceString(301357))
                items(4) = context.AddRangeTextBox(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(1013102), 309, 1027)
                items(294) = context.AddLabel(StringTable.GetResourceString(824698))

                items(6) = context.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1013153), StringTable.GetResourceString(1013174), 150)
                ' The four StdDevRange boxes share 591 and differ only in text and in the last
                ' number: 1441, 1442, 2246, 2247.
                items(2) = context.AddRangeTextBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1013225), StringTable.GetResourceString(21503), 591, 1441)
                items(3) = context.AddRangeTextBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1013274), StringTable.GetResourceString(9737), 591, 1442)
                items(32) = context.AddRangeTextBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1013329), StringTable.GetResourceString(21503), 591, 2246)

                items(33) = context.AddRangeTextBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1013378), StringTable.GetResourceString(9731), 591, 2247)
                '-------------------------------------------
                context.AddPanel(190, 60)
                items(296) = context.AddLabel(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 46 matches the slot that receives the divider two lines down.
                items(28) = context.AddNumberedCheckBox(46)
                context.EndUpdate()
                items(46) = context.AddDivider()
                context.BeginUpdate()
                ' Called without field indexes, at the same point in the sequence as in case 131.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, context)

                ' Same First, Third, Fourth, Second, Fifth order as case 131, but into slots 162,
                ' 90, 303, 47 and 300.
                items(162) = context.AddFirstCheckBox()
                items(90) = context.AddThirdCheckBox()
                items(303) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(300) = context.AddFifthCheckBox()
                ' Three list items here against two in case 131, all with the same trailing
                ' arguments.
                items(20) = context.AddListItem(StringTable.GetResourceString(1013433), 5, 3361, 2331, 0, 0, 0)
                items(26) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(1013458), 5, 3361, 2331, 0, 0, 0)
                items(301) = context.AddLabel(StringTable.GetResourceString(846160))
                items(13) = context.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(587, items, context, 150)
                '-------------------------------------------
                context.AddPanel(170, 150)
                items(18) = context.AddListPanel()
                context.SetSize(190, 60)
                ' Three list options follow the list panel, matched by three list items in the
                ' previous panel.
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(29) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(30) = context.AddListOption(StringTable.GetResourceString(1013458), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddLabel(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(115, 140)
                ' First column of four combo boxes, into slots 150, 156, 153 and 155, before the
                ' cursor is restored.
                items(150) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1013517), StringTable.GetResourceString(846552))
                items(156) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(153) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(155) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                context.RestoreCursor()
                context.SetPosition(325, 105, 140)
                ' Second column of four combo boxes, into slots 151, 152, 157 and 158, after
                ' SetPosition.
                items(151) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1013566), StringTable.GetResourceString(1013591))
                items(152) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1013620), StringTable.GetResourceString(1013645))
                items(157) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1013674), StringTable.GetResourceString(1013697))

                ' Last assignment in this case; slots between 158 and 292 not listed above remain
                ' Nothing.
                items(158) = context.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1013724), StringTable.GetResourceString(1013747))
                '----
        End Select
    End Sub
End Module
