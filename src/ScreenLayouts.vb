' Builds the on-screen layout of one procedure, chosen by iHelp. Each case sets the subheading and
' slot count, reallocates sMsg, then drives the PanelBuilder.PanelContext F through a fixed
' sequence of panel, header, input, output-list, button and example calls. Each call's returned
' string is stored in a numbered sMsg slot. The caller gets the result back through the ByRef
' parameters sSubHead, nLines and sMsg, while F receives the calls in source order. Order inside a
' case matters: the output list is built between EndUpdate and BeginUpdate, and ParseFieldValues
' and the button helpers are handed sMsg holding only the slots filled before them.
Option Strict On
Option Explicit On
Imports NCSS1
Imports System.Math
Imports Extreme.Statistics
Imports ExcelMissing = System.Reflection.Missing
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports Nevron.Chart.WinForm
Imports Nevron.Chart
Imports Pass2023
''' <summary>
''' The module declares no fields, so BuildScreenLayout keeps no state of its own between calls;
''' everything it produces lives in F and in the ByRef arguments.
''' </summary>
Module ScreenLayouts
    ''' <summary>
    ''' Selects one layout by iHelp and fills sSubHead, nLines and sMsg in place, since all three
    ''' are ByRef and the caller reads them afterwards. iHelp itself is never assigned. For a value
    ''' outside 540 to 549 no case matches, so sSubHead, nLines and sMsg keep whatever the caller
    ''' passed and F receives no calls. Within every case the direct assignments write each sMsg
    ''' slot at most once, so a slot's meaning is fixed per case but not across cases; for example,
    ''' slot 162 is a check box in 541 and an example sheet in 549.
    ''' </summary>
    Public Sub BuildScreenLayout(ByRef iHelp As Integer, ByRef sSubHead As String, ByRef nLines As Integer, ByRef sMsg() As String, ByRef F As PanelBuilder.PanelContext)
        ' Scratch strings for text that is assembled before use: case 540 uses sTemp1, case 548
        ' uses sTemp and sTemp1 through sTemp6, and case 549 uses sTemp7 through sTemp13. Each is
        ' assigned before it is read inside its own case, so no value carries over between cases.
        Dim sTemp As String
        Dim sTemp1 As String
        Dim sTemp2 As String
        Dim sTemp3 As String
        Dim sTemp4 As String
        Dim sTemp5 As String
        Dim sTemp6 As String
        Dim sTemp7 As String
        Dim sTemp8 As String
        Dim sTemp9 As String
        Dim sTemp10 As String
        Dim sTemp11 As String
        Dim sTemp12 As String
        Dim sTemp13 As String

        ' Select Case matches on the value, not on position, so case 547 being written after 549
        ' changes nothing. Each iHelp value appears once, so exactly one branch or none runs.
        Select Case iHelp

            ' Scale-reliability layout with an inputs panel and an output panel, but no button
            ' helper and no examples panel, unlike 541 to 546.
            Case 540

                ' Cases 540 and 547 both take the subheading from resource 957412; every other
                ' case uses 878039.
                sSubHead = StringTable.GetResourceString(957412)
                ' Sizes the slot array: the highest slot this case writes is sMsg(170), so 170 is
                ' the smallest upper bound that still fits.
                nLines = 170
                ' ReDim without Preserve throws away whatever the caller passed in sMsg and
                ' creates elements 0 through nLines, here 171 of them, all Nothing until assigned.
                ' Writing a slot above nLines raises IndexOutOfRangeException, so nLines must grow
                ' whenever a higher slot is added. Slots that are never assigned stay Nothing for
                ' the caller.
                ReDim sMsg(nLines)

                ' The first AddPanel of every case passes True as its third argument; the output
                ' panel that follows is opened without it.
                F.AddPanel(255, 270, True)
                ' The summary text is held in sTemp1 and, unlike every other case, is stored in
                ' slot 10 rather than slot 1.
                sTemp1 = "Use this procedure to monitor the internal reliability of a scale by computing Cronbach’s Alpha and the Spearman-Brown Split Half Reliability Coefficient. This procedure uses the specified ID variables as the categorical variables. Heading variables are variables that describe the observation."
                sMsg(10) = F.BuildSummary(0, 2964, sTemp1, 220)

                ' Doubled quotes inside a Visual Basic string literal produce one literal quote
                ' character in the label text. The two labels differ only in text and in the
                ' second numeric argument (-3 here, 17 next).
                sMsg(88) = F.AddLabel("Alpha is a measure of internal consistency that you can use to check the reliability of a survey. For a survey to be valid the average item-to-item correlation must be high. Cronbach’s alpha is the average correlation of all possible pairs.   (Taken from: Gliem, J. and R. Gliem, 2003, ""Calculating, Interpreting, and Reporting Cronbach's Alpha Reliability Coefficient for Likert-Type Scales,""  Conference on Adult, Continuing, and Community Education, The Ohio State University, October 8-10, 2003.)", 420, -3, 0, 1)
                sMsg(89) = F.AddLabel("Cronbach recommends Alpha to be at least 0.70 or higher to refer to a scale as reliable.  However, in exploratory investigations, Alpha should be at least 0.60 and as low as 0.50.  Note that the more subjects analyzed, the lower Alpha can be and still achieve reliability.", 420, 17, 0, 1)
                sMsg(37) = F.AddSectionHeader(StringTable.GetResourceString(977105))
                ' The data-format list gets an empty entries string here, whereas cases 548 and
                ' 549 pass separator-joined entries built from resources.
                sMsg(14) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3933, "", 110)

                sMsg(38) = F.AddSectionHeader("Required Inputs")
                sMsg(40) = F.AddSubHeader("Variables")
                ' Each range input takes a range type, a label, a name or resource string, and two
                ' numbers. The last number runs 4138 to 4142 across this case's five inputs, and
                ' each later case draws its own run: 541 uses 4144–4147, 542 uses 4148–4151, 543
                ' uses 4152–4154, 546 uses 4162–4164 and 548 uses 4165–4168. Cases 544 and 545
                ' share 4155–4161.
                sMsg(3) = F.AddRangeInput(Enums._RangeType.Prop01, "Variables", "ContVarPO", 385, 4138)

                ' The two optional-variable inputs and the two graph-title inputs alternate
                ' between the Alpha and Beta range types, and the name argument is either a
                ' resource string or a literal such as "VarbNam".
                sMsg(4) = F.AddRangeInput(Enums._RangeType.Alpha, "Categorical Variables (optional)", StringTable.GetResourceString(841744), 111, 4139)

                sMsg(5) = F.AddRangeInput(Enums._RangeType.Beta, "Heading Variables (optional)", StringTable.GetResourceString(841744), 385, 4140)
                sMsg(39) = F.AddSubHeader("Options")
                sMsg(1) = F.AddRangeInput(Enums._RangeType.Alpha, "Graph Title Row 2", StringTable.GetResourceString(841744), 311, 4141)

                sMsg(2) = F.AddRangeInput(Enums._RangeType.Beta, "Graph Title Row 3", "VarbNam", 1286, 4142)

                ' Opens the output panel; every later case opens it with AddPanel(185, 60) instead
                ' of (80, 60).
                F.AddPanel(80, 60)
                sMsg(43) = F.AddSectionHeader("Output")

                ' The same instruction text and arguments (1, 1032) are repeated for the output
                ' check box in every case, stored in slot 11 each time.
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)

                ' AddNumberedCheckBox receives the slot number, 112, that BuildOutputList's result
                ' is stored in two lines later. The pair must use the same number; cases 548 and
                ' 549 use 144 for both.
                sMsg(28) = F.AddNumberedCheckBox(112)
                ' F.EndUpdate is called immediately before BuildOutputList and F.BeginUpdate
                ' immediately after, in every case that builds an output list. The calls that
                ' follow therefore run after BeginUpdate.
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                ' The four check boxes are always added in the order First, Third, Fourth, Second.
                ' Their slots here are 161, 94, 170 and 47; cases 541–546 use 162, 90, 180, 47,
                ' and 548–549 use 161, 90, 341, 47.
                sMsg(161) = F.AddFirstCheckBox()
                sMsg(94) = F.AddThirdCheckBox()
                sMsg(170) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                ' The output footer marks the end of the check-box group; its slot varies by case
                ' (44 here, 120 in 541–546, 300 in 548–549).
                sMsg(44) = F.AddOutputFooter()
                ' Every output list item here passes 5, 3361, 2331 and three zeros. Example-panel
                ' options in later cases pass 2332 in the same position, which is the only numeric
                ' difference between an output item and its matching example option.
                sMsg(20) = F.AddListItem("Y-Axis", 5, 3361, 2331, 0, 0, 0)
                sMsg(90) = F.AddListItem("A history Sheet and a Cronbach's Alpha Results Sheet are created.", 5, 3361, 2331, 0, 0, 0)
                sMsg(22) = F.AddListItem("History Sheet", 5, 3361, 2331, 0, 0, 0)
                sMsg(30) = F.AddListItem("All analysis output along with chart data for the Scale Reliability plot are placed on the History Sheet.", 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem("Cronbach's Alpha Results", 5, 3361, 2331, 0, 0, 0)
                sMsg(45) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                ' Cases 540, 548 and 549 build the title box with BuildControl and resource
                ' 846181; cases 541 to 547 use BuildTextInput with an empty default and 1034. Both
                ' forms share 510, 0, 80 and are stored in slot 13.
                sMsg(13) = F.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), "Analysis Title", 510, 0, 80)

                ' Leaves the Select block. Visual Basic cases never fall through, so the next Case
                ' is not entered from here either way.
                Exit Select

            ' Likert-scale layout with three panels: inputs, output, and examples. Case 542
            ' repeats it almost line for line.
            Case 541

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                ' Input panel sized (225, 270); the summary below passes its text through
                ' F.FormatList with an empty second argument, as 542, 543, 546, 548 and 549 also
                ' do.
                F.AddPanel(225, 270, True)

                ' No fourth argument is passed to BuildSummary here, whereas 540, 546, 547, 548
                ' and 549 pass one (220, 222 or 160).
                sMsg(1) = F.BuildSummary(0, 2766, F.FormatList("There are guidelines on how many values to use on a Likert scale. The most common is five point scales, but scales with seven, nine, or eleven points are also used, although these involve more cognitive processing on behalf of the respondent and so should only be used when sufficient time is allowed for thought on behalf of the respondent, such as in a mail survey. Scales with more than eleven points do not tend to be used.", ""))
                sMsg(117) = F.AddSectionHeader("Data Structure")
                ' This Data Structure header and list (slots 117 and 118) are what distinguish 541
                ' from 542, which omits both.
                sMsg(118) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1095942), 0, 2970, 4143, "", 180)
                sMsg(116) = F.AddSectionHeader("Required Inputs")

                sMsg(8) = F.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Large, "Tails for Confidence Intervals", StringTable.GetResourceString(25349), 2162, 4144)
                sMsg(114) = F.AddSectionHeader("Additional Options")
                sMsg(3) = F.AddRangeInput(Enums._RangeType.CL_GT0_LT100_Large, "Tails for Hypothesis Tests and Confidence Intervals", "NonNumeric", 2162, 4145)
                sMsg(113) = F.AddSectionHeader("Sorting Options")
                sMsg(10) = F.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Small, "Percent", "CL", 2163, 4146)
                sMsg(115) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                sMsg(5) = F.AddRangeInput(Enums._RangeType.N_GE4_100s, "Short Run Length", "CenLine_100", 309, 4147)

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)

                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                ' Receives sMsg after the output list is built but before the check boxes are
                ' added, so it sees slots 1–28 and 112–119 filled and the later slots still
                ' Nothing. Cases 541 and 542 pass OneGroupRate, 544–546 pass OneGroupN, and
                ' 548–549 pass TwoGroupN. Cases 540, 543 and 547 do not call it.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRate, sMsg, F)
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                ' SetSize precedes each run of list items and each run of example sheets; the
                ' first argument is 60 or 70 here and 120 in 548–549, and the second rises to 140
                ' or 240 for example sheets.
                F.SetSize(60, 60)
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(1096619), 5, 3361, 2331, 0, 0, 0)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(1051419), 5, 3361, 2331, 0, 0, 0)
                sMsg(26) = F.AddListItem(StringTable.GetResourceString(1096626), 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem("Optimal Scale Format", 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                ' The title text box is added last on the output panel, after the "Analysis Title"
                ' section header stored in slot 121.
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                ' Called after the title box and before the examples panel, with sMsg and F. Its
                ' first number (2771) and last number (150) differ per case: 542 passes 200, 543
                ' passes 2973 and 185, 544–545 pass 2981 and 150, and 546 passes 2986 and 150.
                PanelBuilder.AddSmallButtons(2771, sMsg, F, 150)

                ' Examples panel. Cases 541–546 open it as AddPanel(170, 160); 548 and 549 use
                ' AddPanel(170, 150, True).
                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(60, 60)
                ' Each example option repeats the text of an output item from above but goes to
                ' its own slot. Here item 22 pairs with option 29, item 20 with 21, and item 26
                ' with 30, while item 31 ("Optimal Scale Format") has no example option.
                sMsg(29) = F.AddListOption(StringTable.GetResourceString(1096619), 5, 3361, 2332, 0, 0, 0)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(1051419), 5, 3361, 2332, 0, 0, 0)
                sMsg(30) = F.AddListOption(StringTable.GetResourceString(1096626), 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SetSize(60, 140)
                ' Example sheets occupy slots 150 to 154 and are written out of numeric order.
                ' Each passes ComboBox2, a display label, a name string, an identifying number and
                ' 1132.
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), "Graph_Y", 2767, 1132)
                sMsg(154) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1096619), "LowerLim_Y", 2768, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051419), "GraphTitles", 2769, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1096626), "ReportSheets", 2770, 1132)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), "Generic", 1506, 1132)

                Exit Select

            ' Same layout as 541 except for three things: the Data Structure header and list
            ' (slots 117 and 118) are missing, the range inputs use 4148–4151, and AddSmallButtons
            ' receives 200 instead of 150. Slots 117 and 118 therefore stay Nothing here.
            Case 542

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                F.AddPanel(225, 270, True)

                sMsg(1) = F.BuildSummary(0, 2766, F.FormatList("There are guidelines on how many values to use on a Likert scale. The most common is five point scales, but scales with seven, nine, or eleven points are also used, although these involve more cognitive processing on behalf of the respondent and so should only be used when sufficient time is allowed for thought on behalf of the respondent, such as in a mail survey. Scales with more than eleven points do not tend to be used.", ""))
                ' Because slots 117 and 118 are never written in this case, the first section
                ' header lands in slot 116 directly after the summary.
                sMsg(116) = F.AddSectionHeader("Required Inputs")
                sMsg(8) = F.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Large, "Tails for Confidence Intervals", StringTable.GetResourceString(25349), 2162, 4148)
                sMsg(114) = F.AddSectionHeader("Additional Options")
                sMsg(3) = F.AddRangeInput(Enums._RangeType.CL_GT0_LT100_Large, "Tails for Hypothesis Tests and Confidence Intervals", "NonNumeric", 2162, 4149)
                sMsg(113) = F.AddSectionHeader("Sorting Options")
                sMsg(10) = F.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Small, "Percent", "CL", 2163, 4150)
                sMsg(115) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                sMsg(5) = F.AddRangeInput(Enums._RangeType.N_GE4_100s, "Short Run Length", "CenLine_100", 309, 4151)

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)

                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRate, sMsg, F)
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                F.SetSize(60, 60)
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(1096619), 5, 3361, 2331, 0, 0, 0)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(1051419), 5, 3361, 2331, 0, 0, 0)
                sMsg(26) = F.AddListItem(StringTable.GetResourceString(1096626), 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem("Optimal Scale Format", 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                ' The final argument 200 is the only difference from the button call in case 541.
                PanelBuilder.AddSmallButtons(2771, sMsg, F, 200)

                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(60, 60)
                sMsg(29) = F.AddListOption(StringTable.GetResourceString(1096619), 5, 3361, 2332, 0, 0, 0)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(1051419), 5, 3361, 2332, 0, 0, 0)
                sMsg(30) = F.AddListOption(StringTable.GetResourceString(1096626), 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SetSize(60, 140)
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), "Graph_Y", 2767, 1132)
                sMsg(154) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1096619), "LowerLim_Y", 2768, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051419), "GraphTitles", 2769, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1096626), "ReportSheets", 2770, 1132)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), "Generic", 1506, 1132)

                Exit Select

            ' Response-scale layout that takes nearly all its labels from resources; it calls no
            ' ParseFieldValues and adds only four example sheets.
            Case 543

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                ' The input panel is 300 high here, against 270 in the other cases, and the
                ' summary uses id 2972.
                F.AddPanel(225, 300, True)
                sMsg(1) = F.BuildSummary(0, 2972, F.FormatList("In most response scales, each of the answer choices represents another step up in how much of the measured attribute the respondent possesses. But the two responses are not necessarily equal distances apart. For example, there are different degrees of disagreement that improve to just neutral, going up from very dissatisfied to somewhat dissatisfied to neutral. But there are also degrees of satisfaction that climb up the scale from neutral to somewhat satisfied to very satisfied. There is no neutral point between not satisfied/not dissatisfied and somewhat satisfied. Another way to say it is, the distance between not- satisfied and somewhat satisfied is greater than the distance between not- dissatisfied and somewhat satisfied. Obviously, the measurement is not very precise.", ""))
                ' The three range inputs that follow have their range types changed from 541's:
                ' CL_GT0_LT100_Large, IntegerRange2To500 and StdDevRange. The section headers also
                ' come from resources.
                sMsg(114) = F.AddSectionHeader(StringTable.GetResourceString(1096663))
                sMsg(3) = F.AddRangeInput(Enums._RangeType.CL_GT0_LT100_Large, "Tails for Hypothesis Tests and Confidence Intervals", StringTable.GetResourceString(25349), 2162, 4152)
                sMsg(115) = F.AddSectionHeader(StringTable.GetResourceString(1096799))
                sMsg(5) = F.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(988567), StringTable.GetResourceString(9089), 309, 4153)
                sMsg(113) = F.AddSectionHeader(StringTable.GetResourceString(1096836))
                sMsg(10) = F.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1096895), StringTable.GetResourceString(871232), 2163, 4154)

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                F.SetSize(60, 60)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(1051419), 5, 3361, 2331, 0, 0, 0)
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(14780), 5, 3361, 2331, 0, 0, 0)
                sMsg(26) = F.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem(StringTable.GetResourceString(1096964), 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                ' Uses 2973 and 185, which differ from the 2771 and 150 of cases 541 and 542.
                PanelBuilder.AddSmallButtons(2973, sMsg, F, 185)

                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(60, 60)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(1051419), 5, 3361, 2332, 0, 0, 0)
                sMsg(29) = F.AddListOption(StringTable.GetResourceString(14780), 5, 3361, 2332, 0, 0, 0)
                sMsg(30) = F.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SetSize(60, 140)
                ' Only slots 150, 151, 152 and 154 are written, so slot 153 stays Nothing in this
                ' case.
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1096979), 2976, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051419), "GraphTitles", 2769, 1132)
                sMsg(154) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14780), StringTable.GetResourceString(1097006), 2974, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2975, 1132)

                Exit Select

            ' Two-value sample-size layout; case 545 is the same layout with fewer inputs and
            ' outputs.
            Case 544

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                F.AddPanel(220, 270, True)
                sMsg(1) = F.BuildSummary(0, 2977, StringTable.GetResourceString(889938))
                sMsg(117) = F.AddSectionHeader("Data Structure")
                ' The StdDev tool button is stored in slot 123 ahead of the inputs; 545, 548 and
                ' 549 add the same button to slot 123 as well.
                sMsg(123) = F.BuildToolButton(Enums._ToolButton.StdDev)
                sMsg(5) = F.AddRangeInput(Enums._RangeType.IntegerRange2To500, "Number of Values", "N_100", 309, 4155)
                sMsg(4) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1773, 4156)
                sMsg(3) = F.AddRangeInput(Enums._RangeType.CL_GT0_LT100_Large, "Tails for Hypothesis Tests and Confidence Intervals", StringTable.GetResourceString(25349), 2162, 4157)
                sMsg(116) = F.AddSectionHeader("Required Inputs")

                sMsg(9) = F.AddRangeInput(Enums._RangeType.Power, "Power (1 - β)", "PowerDec", 1286, 4158)
                sMsg(8) = F.AddRangeInput(Enums._RangeType.Alpha, "Type I Error Rate (α)", StringTable.GetResourceString(841744), 311, 4159)
                sMsg(7) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 4160)

                ' This repeats the "Pooled Standard Deviation" label used at slot 4. The two
                ' inputs differ only in slot (4 against 6) and in their numbers (1773 and 4156
                ' against 1793 and 4161).
                sMsg(6) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1793, 4161)


                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sMsg, F)
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                ' The output items in this case are sized (70, 60); case 545 uses (60, 60) for the
                ' same group.
                F.SetSize(70, 60)
                sMsg(32) = F.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sMsg(33) = F.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(1051419), 5, 3361, 2331, 0, 0, 0)
                ' This is the one output item in the case that passes 1 instead of 5 as its second
                ' argument; case 545 does the same for the same text.
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(940344), 1, 3361, 2331, 0, 0, 0)
                sMsg(26) = F.AddListItem("USA Legislators113_House", 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                sMsg(34) = F.AddListItem(StringTable.GetResourceString(1097474), 5, 3361, 2331, 0, 0, 0)
                sMsg(39) = F.AddListItem(StringTable.GetResourceString(1097479), 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                ' Cases 544 and 545 pass identical arguments (2981, 150) to AddSmallButtons.
                PanelBuilder.AddSmallButtons(2981, sMsg, F, 150)

                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(70, 60)
                sMsg(35) = F.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMsg(36) = F.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(1051419), 5, 3361, 2332, 0, 0, 0)
                sMsg(29) = F.AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)
                sMsg(30) = F.AddListOption("USA Legislators113_House", 5, 3361, 2332, 0, 0, 0)
                sMsg(37) = F.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                sMsg(38) = F.AddListOption(StringTable.GetResourceString(1097474), 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SetSize(70, 140)
                ' Nine example sheets fill slots 150 to 158, with 158 written before 155 to 157;
                ' case 545 skips slot 153.
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1097490), 2978, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051419), "GraphTitles", 2779, 1132)
                sMsg(154) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Analysis Label", StringTable.GetResourceString(1097518), 2980, 1132)
                sMsg(158) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1097531), StringTable.GetResourceString(1097546), 2982, 1132)
                sMsg(155) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_House", StringTable.GetResourceString(247314), 2983, 1132)
                sMsg(156) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 1792, 1132)
                sMsg(157) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1097474), StringTable.GetResourceString(1097559), 1777, 1132)

                Exit Select

            ' Matches 544 except that the Tails input (slot 3, id 4157) is missing. It also omits
            ' output items 20 and 39, example option 21 and example sheet 153, and its
            ' example-sheet number in slot 150 differs (2984 against 2978).
            Case 545

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                F.AddPanel(220, 270, True)
                sMsg(1) = F.BuildSummary(0, 2977, StringTable.GetResourceString(889938))
                sMsg(117) = F.AddSectionHeader("Data Structure")
                sMsg(123) = F.BuildToolButton(Enums._ToolButton.StdDev)

                ' Slots 5 and 4 reuse ids 4155 and 4156, exactly as in case 544, so the two
                ' layouts share input ids.
                sMsg(5) = F.AddRangeInput(Enums._RangeType.IntegerRange2To500, "Number of Values", "N_100", 309, 4155)
                sMsg(4) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1773, 4156)
                sMsg(116) = F.AddSectionHeader("Required Inputs")
                sMsg(9) = F.AddRangeInput(Enums._RangeType.Power, "Power (1 - β)", "PowerDec", 1286, 4158)
                sMsg(8) = F.AddRangeInput(Enums._RangeType.Alpha, "Type I Error Rate (α)", StringTable.GetResourceString(841744), 311, 4159)
                sMsg(7) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 4160)
                sMsg(6) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1793, 4161)

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sMsg, F)
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                ' The output items in this case are sized (60, 60), while the examples below keep
                ' (70, 60) as in 544.
                F.SetSize(60, 60)
                sMsg(32) = F.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sMsg(33) = F.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(940344), 1, 3361, 2331, 0, 0, 0)
                sMsg(26) = F.AddListItem("USA Legislators113_House", 5, 3361, 2331, 0, 0, 0)
                sMsg(31) = F.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                sMsg(34) = F.AddListItem(StringTable.GetResourceString(1097474), 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2981, sMsg, F, 150)

                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(70, 60)
                sMsg(35) = F.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMsg(36) = F.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sMsg(29) = F.AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)
                sMsg(30) = F.AddListOption("USA Legislators113_House", 5, 3361, 2332, 0, 0, 0)
                sMsg(37) = F.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                sMsg(38) = F.AddListOption(StringTable.GetResourceString(1097474), 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SetSize(70, 140)
                ' Only this first example sheet differs from case 544, which uses resource 1097490
                ' and 2978 instead of 1097562 and 2984.
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1097562), 2984, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sMsg(154) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Analysis Label", StringTable.GetResourceString(1097518), 2980, 1132)
                sMsg(158) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1097531), StringTable.GetResourceString(1097546), 2982, 1132)
                sMsg(155) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_House", StringTable.GetResourceString(247314), 2983, 1132)
                sMsg(156) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 1792, 1132)
                sMsg(157) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1097474), StringTable.GetResourceString(1097559), 1777, 1132)

                Exit Select

            ' Reliability-estimate layout with only three range inputs and three output items.
            Case 546

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 180
                ReDim sMsg(nLines)

                ' The input panel is 199 wide, the same as case 547.
                F.AddPanel(199, 270, True)
                ' The trailing 222 is also passed by case 547's summary; the text goes through
                ' FormatList first.
                sMsg(1) = F.BuildSummary(0, 2985, F.FormatList("Bentler and Huang (2014, Psychometrika, 79, pp.136-143) provided a simple incremental construction of a positive semi-definite correlation matrix. This procedure also results in a simple incremental construction of a one-dimensional latent variable structure and simple formulae for the factor loadings.  A new estimator of ω based on Bentler’s simple formulas is investigated and argued to be a better one-dimensional factor analysis based estimate of composite reliability than coefficient α.  The population that corresponds to the sample analysis and is reliability-wise equivalent is defined, and the reliability of that population (ω_1) is compared to coefficient α for that population.", ""), 222)
                sMsg(117) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                ' The number-of-values input sits in slot 2 here, not in slot 5 as in 544 and 545.
                sMsg(2) = F.AddRangeInput(Enums._RangeType.IntegerRange2To500, "Number of Values", "N_100", 309, 4162)
                sMsg(116) = F.AddSectionHeader("Required Inputs")

                sMsg(3) = F.AddRangeInput(Enums._RangeType.Alpha, "Type I Error Rate (α)", StringTable.GetResourceString(89529), 311, 4163)
                sMsg(4) = F.AddRangeInput(Enums._RangeType.Power, "Power (1 - β)", "PowerDec", 1286, 4164)

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                sMsg(28) = F.AddNumberedCheckBox(112)
                F.EndUpdate()
                sMsg(112) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sMsg, F)
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(180) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(120) = F.AddOutputFooter()

                F.SetSize(70, 60)
                ' "Analysis Label" passes 1 as its second argument while the other two items pass
                ' 5, the same split seen in 544 and 545.
                sMsg(20) = F.AddListItem("Analysis Label", 1, 3361, 2331, 0, 0, 0)
                sMsg(21) = F.AddListItem("Gentler Simple Quant Results", 5, 3361, 2331, 0, 0, 0)
                sMsg(22) = F.AddListItem("Gentler Simple Latent Results", 5, 3361, 2331, 0, 0, 0)
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                ' Called immediately before the examples panel without a blank line, with
                ' arguments 2986 and 150.
                PanelBuilder.AddSmallButtons(2986, sMsg, F, 150)
                F.AddPanel(170, 160)
                sMsg(18) = F.AddExampleHeader()
                F.SetSize(70, 60)
                sMsg(30) = F.AddListOption("Analysis Label", 5, 3361, 2332, 0, 0, 0)
                sMsg(31) = F.AddListOption("Gentler Simple Quant Results", 5, 3361, 2332, 0, 0, 0)
                sMsg(32) = F.AddListOption("Gentler Simple Latent Results", 5, 3361, 2332, 0, 0, 0)
                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                ' The example sheets are sized (70, 240), taller than the 140 used in every other
                ' case.
                F.SetSize(70, 240)
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), "Graph_Y", 2990, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Analysis Label", "ReportSheets", 2987, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Gentler Simple Quant Results", "GraphTitles", 2988, 1132)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Gentler Simple Latent Results", "Sheet_3", 2989, 1132)

                Exit Select

            ' Two-group layout, the largest here; it uses slots up to 342 and reserves slots 290
            ' to 342 for headers, lists and check boxes.
            Case 548

                sSubHead = StringTable.GetResourceString(878039)
                ' The highest slot written is sMsg(342), the first output item below, so ReDim
                ' sMsg(342) gives 343 elements and leaves no room above it.
                nLines = 342
                ReDim sMsg(nLines)

                F.AddPanel(245, 270, True)
                ' The summary text is three resource strings glued together with the string from
                ' resource 39637 between them, giving sTemp5, separator, sTemp6, separator,
                ' sTemp1.
                sTemp1 = StringTable.GetResourceString(1063430)
                sTemp4 = StringTable.GetResourceString(1059829)
                sTemp5 = StringTable.GetResourceString(1059872)
                sTemp6 = StringTable.GetResourceString(1059915)
                ' With three parts, two separators are inserted; the joined string then goes
                ' through FormatList before it reaches BuildSummary.
                sTemp = sTemp5 & StringTable.GetResourceString(39637) & sTemp6 & StringTable.GetResourceString(39637) & sTemp1
                sMsg(1) = F.BuildSummary(1, 2992, F.FormatList(sTemp, ""), 160)

                ' These two section headers take their text from the resources that later label
                ' the power and alpha output items (277655 and 247586).
                sMsg(303) = F.AddSectionHeader(StringTable.GetResourceString(277655))
                sMsg(304) = F.AddSectionHeader(StringTable.GetResourceString(247586))
                sMsg(292) = F.AddSectionHeader("Optional Control")
                sMsg(9) = F.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), "PowerDec", 1286, 2747)
                sMsg(8) = F.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1526)
                sMsg(293) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                ' sTemp1 to sTemp4 are reassigned here for the list entries, replacing the values
                ' used for the summary, so the summary must be built before this point.
                sTemp1 = StringTable.GetResourceString(919854)
                sTemp2 = StringTable.GetResourceString(933600)
                sTemp3 = StringTable.GetResourceString(933635)
                sTemp4 = StringTable.GetResourceString(933672)
                ' Four resource strings joined by the separator from resource 39637 make three
                ' separators in one string. That string is passed as the entries of the
                ' data-format list, with width argument 325.
                sTemp = sTemp1 & StringTable.GetResourceString(39637) & sTemp2 & StringTable.GetResourceString(39637) & sTemp3 & StringTable.GetResourceString(39637) & sTemp4
                ' The first of two data-format lists. Each is followed by its own group of NGroup,
                ' ratio and percent inputs (slots 6, 317, 117, 118, 329, 330 here and 320–322, 328
                ' after the second list).
                sMsg(313) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, sTemp, 325)
                ' The NGroup inputs pass 1794 and differing ids; the "Proportion … = 1" input in
                ' slot 317 uses 1064, and slot 320 repeats it with the same numbers.
                sMsg(6) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion of Group 1 Being Random Variable = 0", StringTable.GetResourceString(2701), 1794, 3282)
                sMsg(317) = F.AddRangeInput(Enums._RangeType.NGroup, "Proportion of Group 1 Being Random Variable = 1", StringTable.GetResourceString(2701), 1794, 1064)
                sMsg(117) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion B", StringTable.GetResourceString(2701), 1794, 3284)
                sMsg(118) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 3283)
                sMsg(329) = F.AddRangeInput(Enums._RangeType.N_GE3, "Combine Options File", StringTable.GetResourceString(2701), 1794, 3288)
                sMsg(330) = F.AddRangeInput(Enums._RangeType.Percent, "Response Given", "Percent", 1877, 3289)
                sTemp1 = StringTable.GetResourceString(920022)
                sTemp2 = StringTable.GetResourceString(920061)
                sTemp3 = StringTable.GetResourceString(920090)
                sTemp4 = StringTable.GetResourceString(920119)
                sTemp5 = StringTable.GetResourceString(920148)
                sTemp = sTemp1 & StringTable.GetResourceString(39637) & sTemp2 & StringTable.GetResourceString(39637) & sTemp3 & StringTable.GetResourceString(39637) & sTemp4 & StringTable.GetResourceString(39637) & sTemp5
                sMsg(323) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, sTemp, 325)
                ' This input repeats slot 317's label and numbers (1794, 1064) under the second
                ' list; slot 321 likewise repeats slot 117's 3284.
                sMsg(320) = F.AddRangeInput(Enums._RangeType.NGroup, "Proportion of Group 1 Being Random Variable = 1", StringTable.GetResourceString(2701), 1794, 1064)
                sMsg(321) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion B", StringTable.GetResourceString(2701), 1794, 3284)
                sMsg(322) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 3285)
                sMsg(328) = F.AddRangeInput(Enums._RangeType.Percent, "Response Given", "Percent", 1877, 3287)
                sMsg(294) = F.AddSectionHeader("Graph Y-Axis")
                sMsg(297) = F.AddSubHeader("Graph Titles")
                sMsg(2) = F.AddRangeInput(Enums._RangeType.Prop01, "Graph Title Row 2", StringTable.GetResourceString(89529), 1772, 4165)
                sMsg(3) = F.AddRangeInput(Enums._RangeType.Prop01, "Graph Title Row 3", StringTable.GetResourceString(89529), 1773, 4166)
                sMsg(295) = F.AddSubHeader("X-Axis")
                ' The standard deviation tool button is followed by an unbounded input in slot 5
                ' and a pooled standard deviation input in slot 4, with ids 4167 and 4168.
                sMsg(123) = F.BuildToolButton(Enums._ToolButton.StdDev)
                sMsg(5) = F.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(1098544), StringTable.GetResourceString(21503), 1793, 4167)
                sMsg(4) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1773, 4168)

                F.AddPanel(185, 60)
                sMsg(296) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                ' Here both the numbered check box and BuildOutputList use slot 144 instead of
                ' 112; the two numbers must agree.
                sMsg(28) = F.AddNumberedCheckBox(144)
                F.EndUpdate()
                sMsg(144) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, sMsg, F)
                ' The check boxes use slots 161, 90, 341 and 47, and the footer goes to slot 300,
                ' keeping them clear of the 290-plus header slots.
                sMsg(161) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(341) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(300) = F.AddOutputFooter()

                F.SetSize(120, 60)
                ' sMsg(342) is the top slot of the array and is written before the rest of the
                ' list, so output items are not stored in ascending slot order.
                sMsg(342) = F.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMsg(308) = F.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sMsg(307) = F.AddListItem("1 - α Confidence Interval Endpts", 5, 3361, 2331, 0, 0, 0)
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                sMsg(309) = F.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                sMsg(145) = F.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                sMsg(331) = F.AddListItem("Power Analysis Data", 5, 3361, 2331, 0, 0, 0)
                sMsg(301) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), "Analysis Title", 510, 0, 80)

                ' Cases 548 and 549 use AddPlainButtons with PassSectionKind.Code1 instead of
                ' AddSmallButtons, passing 2995 here and 2996 in 549, both with 150.
                PanelBuilder.AddPlainButtons(2995, sMsg, F, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The third panel is opened with True and height 150, unlike the (170, 160)
                ' examples panel of cases 541–546.
                F.AddPanel(170, 150, True)
                sMsg(290) = F.AddExampleHeader()
                F.SetSize(120, 60)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                sMsg(310) = F.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMsg(314) = F.AddListOption("1 - α Confidence Interval Endpts", 5, 3361, 2332, 0, 0, 0)
                sMsg(311) = F.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                sMsg(312) = F.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                sMsg(339) = F.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                sMsg(340) = F.AddListOption("Power Analysis Data", 5, 3361, 2332, 0, 0, 0)

                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                ' SaveCursor records F's position before the first group of example sheets.
                ' RestoreCursor returns to it, and SetPosition(300, 60, 140) then places the
                ' second group. Keep the two calls paired around the first group so that the
                ' second group starts from the saved point.
                F.SaveCursor()
                F.SetSize(70, 140)
                sMsg(336) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), "Generic", 1853, 1132)
                sMsg(157) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators111", StringTable.GetResourceString(247324), 406, 1132)
                sMsg(158) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_NGT3", StringTable.GetResourceString(247329), 407, 1132)
                sMsg(337) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_House", StringTable.GetResourceString(247314), 1856, 1132)
                sMsg(338) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "2SDs99_Proportion_T25", StringTable.GetResourceString(247317), 1857, 1132)
                ' RestoreCursor must follow the last sheet of the first group; moving any
                ' AddExampleSheet across this line moves it to the other group.
                F.RestoreCursor()
                ' The second group's sheets are written to slots 155, 159, 151, 152, 160 and 153;
                ' slots 156 and 154 are not used in this case.
                F.SetPosition(300, 60, 140)
                sMsg(155) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                sMsg(159) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Screen_128", "RankScRe", 2993, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Lean_Conserv", "RankScRe", 2994, 1132)
                sMsg(160) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 1792, 1132)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 1777, 1132)

                Exit Select

            ' Extends case 548: it adds a data-format list in slot 14, three extra unbounded
            ' inputs (slots 5, 7, 10) and one more output item. It also adds example sheets at 162
            ' and 163, and it uses different summary, button and id numbers.
            Case 549

                sSubHead = StringTable.GetResourceString(878039)
                nLines = 342
                ReDim sMsg(nLines)

                ' The input panel is 200 wide here, against 245 in case 548.
                F.AddPanel(200, 270, True)
                sTemp8 = StringTable.GetResourceString(1063430)
                sTemp11 = StringTable.GetResourceString(1059829)
                sTemp12 = StringTable.GetResourceString(1059872)
                sTemp13 = StringTable.GetResourceString(1059915)
                ' Builds the same three-part summary as case 548, from the same resources 1059872,
                ' 1059915 and 1063430, but into sTemp7 and with summary id 3006.
                sTemp7 = sTemp12 & StringTable.GetResourceString(39637) & sTemp13 & StringTable.GetResourceString(39637) & sTemp8
                sMsg(1) = F.BuildSummary(1, 3006, F.FormatList(sTemp7, ""), 160)
                sMsg(302) = F.AddSectionHeader(StringTable.GetResourceString(977105))
                ' Same data-format list arguments as case 540's slot 14 except the id, 4179
                ' instead of 3933.
                sMsg(14) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 4179, "", 110)

                sMsg(303) = F.AddSectionHeader(StringTable.GetResourceString(277655))
                sMsg(304) = F.AddSectionHeader(StringTable.GetResourceString(247586))
                sMsg(292) = F.AddSectionHeader("Optional Control")
                sMsg(9) = F.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), "PowerDec", 1286, 2747)
                sMsg(8) = F.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)

                sMsg(293) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                sTemp8 = StringTable.GetResourceString(919854)
                sTemp9 = StringTable.GetResourceString(933600)
                sTemp10 = StringTable.GetResourceString(933635)
                sTemp11 = StringTable.GetResourceString(933672)
                sTemp7 = sTemp8 & StringTable.GetResourceString(39637) & sTemp9 & StringTable.GetResourceString(39637) & sTemp10 & StringTable.GetResourceString(39637) & sTemp11

                sMsg(313) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, sTemp7, 325)
                sMsg(6) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion of Group 1 Being Random Variable = 0", StringTable.GetResourceString(2701), 1794, 3282)

                sMsg(317) = F.AddRangeInput(Enums._RangeType.NGroup, "Proportion of Group 1 Being Random Variable = 1", StringTable.GetResourceString(2701), 1794, 1064)
                sMsg(117) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion B", StringTable.GetResourceString(2701), 1794, 3284)
                sMsg(118) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 3283)
                sMsg(329) = F.AddRangeInput(Enums._RangeType.N_GE3, "Combine Options File", StringTable.GetResourceString(2701), 1794, 3288)
                sMsg(330) = F.AddRangeInput(Enums._RangeType.Percent, "Response Given", "Percent", 1877, 3289)

                sTemp8 = StringTable.GetResourceString(920022)
                sTemp9 = StringTable.GetResourceString(920061)
                sTemp10 = StringTable.GetResourceString(920090)
                sTemp11 = StringTable.GetResourceString(920119)
                sTemp12 = StringTable.GetResourceString(920148)
                sTemp7 = sTemp8 & StringTable.GetResourceString(39637) & sTemp9 & StringTable.GetResourceString(39637) & sTemp10 & StringTable.GetResourceString(39637) & sTemp11 & StringTable.GetResourceString(39637) & sTemp12
                sMsg(323) = F.AddDataFormatList(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, sTemp7, 325)
                sMsg(320) = F.AddRangeInput(Enums._RangeType.NGroup, "Proportion of Group 1 Being Random Variable = 1", StringTable.GetResourceString(2701), 1794, 1064)
                sMsg(321) = F.AddRangeInput(Enums._RangeType.NGroup, "Alternative Proportion B", StringTable.GetResourceString(2701), 1794, 3284)
                sMsg(322) = F.AddRangeInput(Enums._RangeType.Ratio_Alloc, "Sample Allocation Ratio", "NearOne", 1795, 3285)
                sMsg(328) = F.AddRangeInput(Enums._RangeType.Percent, "Response Given", "Percent", 1877, 3287)

                sMsg(294) = F.AddSectionHeader("Graph Y-Axis")
                sMsg(297) = F.AddSubHeader("Graph Titles")
                sMsg(2) = F.AddRangeInput(Enums._RangeType.Prop01, "Graph Title Row 2", StringTable.GetResourceString(89529), 1772, 4181)

                sMsg(3) = F.AddRangeInput(Enums._RangeType.Prop01, "Graph Title Row 3", StringTable.GetResourceString(89529), 1773, 4182)
                sMsg(295) = F.AddSubHeader("X-Axis")

                sMsg(123) = F.BuildToolButton(Enums._ToolButton.StdDev)
                ' Slots 5, 7 and 10 are unbounded inputs sharing 1793, with ids 4176, 4177 and
                ' 4178, while slot 4 keeps the pooled standard deviation input with id 4183.
                sMsg(5) = F.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(985837), StringTable.GetResourceString(9731), 1793, 4176)
                sMsg(7) = F.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(985880), StringTable.GetResourceString(21503), 1793, 4177)
                sMsg(4) = F.AddRangeInput(Enums._RangeType.StdDevRange, "Pooled Standard Deviation", StringTable.GetResourceString(21503), 1773, 4183)
                sMsg(10) = F.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(1098758), StringTable.GetResourceString(2675), 1793, 4178)

                F.AddPanel(185, 60)
                sMsg(296) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                ' As in 548, slot 144 is shared by the numbered check box and the output list.
                sMsg(28) = F.AddNumberedCheckBox(144)
                F.EndUpdate()
                sMsg(144) = F.BuildOutputList()
                F.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, sMsg, F)
                sMsg(161) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                sMsg(341) = F.AddFourthCheckBox()
                sMsg(47) = F.AddSecondCheckBox()
                sMsg(300) = F.AddOutputFooter()

                F.SetSize(120, 60)
                sMsg(342) = F.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                sMsg(20) = F.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMsg(308) = F.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sMsg(307) = F.AddListItem("1 - α Confidence Interval Endpts", 5, 3361, 2331, 0, 0, 0)
                ' Items 22 and 316 use resources 1098801 and 1098814; example options 311 and 315
                ' mirror them below.
                sMsg(22) = F.AddListItem(StringTable.GetResourceString(1098801), 5, 3361, 2331, 0, 0, 0)
                sMsg(316) = F.AddListItem(StringTable.GetResourceString(1098814), 5, 3361, 2331, 0, 0, 0)
                sMsg(309) = F.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                sMsg(145) = F.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                sMsg(331) = F.AddListItem("Power Analysis Data", 5, 3361, 2331, 0, 0, 0)
                sMsg(301) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), "Analysis Title", 510, 0, 80)

                ' Passes 2996 where case 548 passes 2995; the other arguments are the same.
                PanelBuilder.AddPlainButtons(2996, sMsg, F, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                F.AddPanel(170, 150, True)
                sMsg(290) = F.AddExampleHeader()
                F.SetSize(120, 60)
                sMsg(21) = F.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                sMsg(310) = F.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMsg(314) = F.AddListOption("1 - α Confidence Interval Endpts", 5, 3361, 2332, 0, 0, 0)
                sMsg(311) = F.AddListOption(StringTable.GetResourceString(1098801), 5, 3361, 2332, 0, 0, 0)
                sMsg(315) = F.AddListOption(StringTable.GetResourceString(1098814), 5, 3361, 2332, 0, 0, 0)
                sMsg(312) = F.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                sMsg(339) = F.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                sMsg(340) = F.AddListOption("Power Analysis Data", 5, 3361, 2332, 0, 0, 0)

                sMsg(19) = F.AddSectionHeader("Example 1 - Add Subtitles")
                F.SaveCursor()
                F.SetSize(70, 140)
                sMsg(150) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(176367), 3007, 1132)
                sMsg(155) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                sMsg(336) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), "Generic", 1853, 1132)
                sMsg(157) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators111", StringTable.GetResourceString(247324), 406, 1132)
                sMsg(158) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_NGT3", StringTable.GetResourceString(247329), 407, 1132)
                sMsg(337) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "USA Legislators113_House", StringTable.GetResourceString(247314), 1856, 1132)
                sMsg(338) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "2SDs99_Proportion_T25", StringTable.GetResourceString(247317), 1857, 1132)
                F.RestoreCursor()
                F.SetPosition(300, 60, 140)
                sMsg(159) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sMsg(151) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Screen_128", "RankScRe", 2993, 1132)
                sMsg(152) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, "Lean_Conserv", "RankScRe", 2994, 1132)
                ' These three example sheets end with 2453, 2454 and 3008 instead of 1132. Slot
                ' 162 is free for one of them here because this case puts its first check box in
                ' slot 161.
                sMsg(160) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(921232), 1792, 2453)
                sMsg(162) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910529), StringTable.GetResourceString(1075122), 1792, 2454)
                sMsg(163) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1098814), "Screen_Final", 1792, 3008)
                sMsg(153) = F.AddExampleSheet(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 1777, 1132)

                Exit Select

            ' Median-comparison layout with an inputs panel and a short output panel only: no
            ' numbered check box, no output list, no ParseFieldValues, no buttons and no examples.
            Case 547

                sSubHead = StringTable.GetResourceString(957412)
                nLines = 180
                ReDim sMsg(nLines)

                ' The same 199-wide first panel as case 546.
                F.AddPanel(199, 270, True)

                ' The summary is a plain literal passed straight to BuildSummary without
                ' FormatList, with 222 as the last argument.
                sMsg(1) = F.BuildSummary(0, 2991, "Sometimes with ordinally scaled data you may be faced with the common problem of comparing the medians of two populations. The issue is you are interested in comparing possibly two or more medians for independent samples of ordinally scaled populations.   Mood's median test is a test used in statistical analysis to test for a difference in medians between populations. It is a special case of Pearson's chi-squared test.  Mood's Median test is commonly used when one needs to compare two or more independent samples when the outcome variable is ordinally scaled. ", 222)
                sMsg(2) = F.AddSectionHeader(StringTable.GetResourceString(301357))
                ' Both labels are added with a single argument, a resource string, unlike case
                ' 540's labels, which also pass three numbers.
                sMsg(3) = F.AddLabel(StringTable.GetResourceString(1097919))
                sMsg(4) = F.AddLabel(StringTable.GetResourceString(1098051))

                F.AddPanel(185, 60)
                sMsg(119) = F.AddSectionHeader("Output")
                sMsg(11) = F.AddCheckBox("Select the output from the list. Selecting the 'Select All' text item automatically checks all output items. Selecting the 'Deselect All' text item automatically un-checks all output items. (Holding down the ctrl key will allow you to select multiple output items directly from a list.)", 1, 1032)
                ' Only the First and Third check boxes are added, in slots 162 and 90. Slots 180
                ' and 47, filled in the other 180-slot cases, stay Nothing here.
                sMsg(162) = F.AddFirstCheckBox()
                sMsg(90) = F.AddThirdCheckBox()
                ' Although nLines is 180, the highest slot written in this case is 162, so slots
                ' above it stay Nothing.
                sMsg(121) = F.AddSectionHeader(StringTable.GetResourceString(846160))
                sMsg(13) = F.BuildTextInput(Enums._ButtonType.TextBox2, "Analysis Title", "", 1034, 510, 0, 80)

                Exit Select


        End Select


    End Sub



End Module
