Imports Pass2023

Module LayoutBuilder9

    ''' <summary>
    ''' Sets the password text, the slot count and the variable name for each control of the page
    ''' chosen by aVarIndex. Only 424 and 425 are handled; any other index returns with all ByRef
    ''' arguments unchanged.
    ''' </summary>
    Public Sub BuildPage(ByRef aVarIndex As Integer, ByRef strPassword As String, ByRef intNumVars As Integer, ByRef strarrVariableNames() As String, ByRef frmF As PanelBuilder.PanelContext)
        Select Case aVarIndex
            Case 424
                strPassword = StringTable.GetResourceString(878039) 'Notes,cmt,Doses, microR(AEV)
                ' This must stay at least 170, the highest slot written below; with ReDim(170) the
                ' array holds slots 0 through 170.
                intNumVars = 170
                ' ReDim without Preserve drops whatever the caller passed in, so every slot not
                ' assigned below comes back as Nothing, including slot 0.
                ReDim strarrVariableNames(intNumVars)
                frmF.AddPanel(265, 270, True)
                strarrVariableNames(1) = frmF.BuildSummary(0, 2619, 643, StringTable.GetResourceString(1071593), 300) 'command Cmt
                ' A hidden value has no visible control, but its name still gets a slot so the
                ' value is loaded and saved with the rest.
                strarrVariableNames(91) = frmF.AddHiddenValue(StringTable.GetResourceString(301357))  'sex
                strarrVariableNames(6) = frmF.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027) 'Animal ID
                strarrVariableNames(37) = frmF.AddHiddenValue(StringTable.GetResourceString(247586))  'heart rate
                strarrVariableNames(39) = frmF.AddHiddenValue(StringTable.GetResourceString(1071636))  'Dose amount
                strarrVariableNames(8) = frmF.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(1071667), 518, 625) 'Time Range
                strarrVariableNames(2) = frmF.AddRangeBox(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(1071686), StringTable.GetResourceString(906942), 518, 627) '%Free
                ' Slot 38 is filled in both cases, next to slot 2 here and slot 4 in case 425.
                strarrVariableNames(38) = frmF.AddHiddenValue(StringTable.GetResourceString(1071769))  '%Free
                strarrVariableNames(9) = frmF.AddRangeBox(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(1071844), StringTable.GetResourceString(841722), 1286, 628) 'mean Total
                strarrVariableNames(10) = frmF.AddRangeBox(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(1071899), StringTable.GetResourceString(1071950), 1286, 637) 'avg. Min with Sz
                frmF.AddPanel(60, 60)
                strarrVariableNames(96) = frmF.AddHiddenValue(StringTable.GetResourceString(845779))  'Episode Num
                strarrVariableNames(11) = frmF.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) 'All/AED/Beh Checkbox
                strarrVariableNames(28) = frmF.AddNumberedCheckBox(46)  'Select the EEG file type
                ' The combo box for slot 46 is added between EndUpdate and BeginUpdate, unlike the
                ' controls around it; case 425 repeats this order.
                frmF.EndUpdate()
                strarrVariableNames(46) = frmF.AddComboButton(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)  'Combo box
                frmF.BeginUpdate()
                ' The array is passed while only the slots assigned above are filled; slots 161,
                ' 90, 170, 47 and later are still Nothing at this call, so moving lines across it
                ' changes what it receives.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, strarrVariableNames, frmF)
                strarrVariableNames(161) = frmF.AddFirstCheckBox()  'Select up to 5 events
                strarrVariableNames(90) = frmF.AddThirdCheckBox()  'Select # of sequential AEDs
                strarrVariableNames(170) = frmF.AddTimeWindowBox()  'Select AED time window
                strarrVariableNames(47) = frmF.AddSecondCheckBox()  'Clear Selections
                strarrVariableNames(97) = frmF.AddDrugChooser()  'Choose AED
                ' These four list items use the same label resources as the four list options
                ' below, but their names go in different slots, so each table keeps its own
                ' values.
                strarrVariableNames(160) = frmF.AddListItem(StringTable.GetResourceString(1071973), 5, 3361, 2331, 0, 0, 0)  'Add. AEDo 1
                strarrVariableNames(162) = frmF.AddListItem(StringTable.GetResourceString(1071984), 5, 3361, 2331, 0, 0, 0)  'Add. AED off 1
                strarrVariableNames(20) = frmF.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)  'Initial AED On
                strarrVariableNames(22) = frmF.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)  'Initial AED off
                strarrVariableNames(98) = frmF.AddHiddenValue(StringTable.GetResourceString(846160))  'EEG file name
                strarrVariableNames(13) = frmF.AddPathBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)  ' FULL PATH NAME or file dir
                ' This also receives the array part-filled; slots 18 and the ones after it are not
                ' yet set here.
                PanelBuilder.AddSmallButtons(2617, strarrVariableNames, frmF, 150) 'Init Events Table title

                frmF.AddPanel(140, 150)
                strarrVariableNames(18) = frmF.AddInitCommand()  'init command for each Evt table
                frmF.SetSize(60, 60)
                strarrVariableNames(164) = frmF.AddListOption(StringTable.GetResourceString(1071973), 5, 3361, 2332, 0, 0, 0) 'Add AED1 value
                strarrVariableNames(167) = frmF.AddListOption(StringTable.GetResourceString(1071984), 5, 3361, 2332, 0, 0, 0) 'Add AED Off Value
                strarrVariableNames(149) = frmF.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'Initial AED On
                strarrVariableNames(166) = frmF.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0) 'Initial AED off - AEV
                strarrVariableNames(19) = frmF.AddHiddenValue(StringTable.GetResourceString(846438))  'EEG file name for Init Table

                frmF.SetSize(120, 300)
                strarrVariableNames(150) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071997), StringTable.GetResourceString(1072078))  'Add. AED1
                strarrVariableNames(155) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))  'Add AED1 Value
                strarrVariableNames(159) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072099), StringTable.GetResourceString(1071973))  'Add AED Off 1
                strarrVariableNames(151) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072128), StringTable.GetResourceString(1071984))  'Add. AED off 2
                strarrVariableNames(153) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072159), StringTable.GetResourceString(841731))  'Initial AED on - AEV
                strarrVariableNames(158) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072190), StringTable.GetResourceString(841709))  'Initial AED Off
            ' This case shares most slot numbers with 424, so a slot index maps to the same
            ' setting in both pages. It adds slots 40, 36, 4, 41 and 154, and leaves out 37, 39,
            ' 2, 166 and 158.
            Case 425
                ' Both cases take the same resource string for the password.
                strPassword = StringTable.GetResourceString(878039) 'Notes,cmt,Doses, microR(AEV+SZ)
                intNumVars = 170
                ReDim strarrVariableNames(intNumVars)
                frmF.AddPanel(190, 270, True)
                strarrVariableNames(1) = frmF.BuildSummary(0, 2620, 626, StringTable.GetResourceString(1072221), 120) 'command Cmt
                strarrVariableNames(91) = frmF.AddHiddenValue(StringTable.GetResourceString(301357))  'sex
                strarrVariableNames(6) = frmF.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027) 'Animal ID
                strarrVariableNames(40) = frmF.AddHiddenValue(StringTable.GetResourceString(1072260))  '# of microR
                strarrVariableNames(36) = frmF.AddHiddenValue(StringTable.GetResourceString(1072325))  'heart rate
                strarrVariableNames(8) = frmF.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(1071667), 518, 625) 'Time Range
                strarrVariableNames(4) = frmF.AddRangeBox(Enums._RangeType.Int_0to100, StringTable.GetResourceString(1072370), StringTable.GetResourceString(2675), 2605, 675)  '# of rats w/SE
                strarrVariableNames(38) = frmF.AddHiddenValue(StringTable.GetResourceString(1072425))  '%Free of microR
                strarrVariableNames(9) = frmF.AddRangeBox(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(1071844), StringTable.GetResourceString(841722), 1286, 628) 'mean Total
                strarrVariableNames(41) = frmF.AddCheckBox(StringTable.GetResourceString(1072448), 0, 676, StringTable.GetResourceString(1072567)) 'Show min. total to SUz, AEV
                ' The box moves 25 down and its offset base shrinks by 25, so their sum is
                ' unchanged: a top of 100 and base of 300 become 125 and 275, still 400.
                strarrVariableNames(10) = frmF.AddRangeBox(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(1071899), StringTable.GetResourceString(1071950), 1286, 637, "", 0, frmF.BaseTop + 25, frmF.OffsetBase - 25) 'avg. Min with Sz
                frmF.AddPanel(60, 60)
                strarrVariableNames(96) = frmF.AddHiddenValue(StringTable.GetResourceString(845779))  'Episode Num
                strarrVariableNames(11) = frmF.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) 'All/AED/Beh Checkbox
                strarrVariableNames(28) = frmF.AddNumberedCheckBox(46)  'Select the EEG file type
                frmF.EndUpdate()
                strarrVariableNames(46) = frmF.AddComboButton(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)  'Combo box
                frmF.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, strarrVariableNames, frmF)
                strarrVariableNames(161) = frmF.AddFirstCheckBox()  'Select up to 5 events
                strarrVariableNames(90) = frmF.AddThirdCheckBox()  'Select # of sequential AEDs
                strarrVariableNames(170) = frmF.AddTimeWindowBox()  'Select AED time window
                strarrVariableNames(47) = frmF.AddSecondCheckBox()  'Clear Selections
                strarrVariableNames(97) = frmF.AddDrugChooser()  'Choose AED
                strarrVariableNames(160) = frmF.AddListItem(StringTable.GetResourceString(1071973), 5, 3361, 2331, 0, 0, 0)  'Add. AEDo 1
                strarrVariableNames(162) = frmF.AddListItem(StringTable.GetResourceString(1071984), 5, 3361, 2331, 0, 0, 0)  'Add. AED off 1
                strarrVariableNames(20) = frmF.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)  'Initial AED On
                strarrVariableNames(22) = frmF.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)  'Initial AED off
                strarrVariableNames(98) = frmF.AddHiddenValue(StringTable.GetResourceString(846160))  'EEG file name
                strarrVariableNames(13) = frmF.AddPathBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)  ' FULL PATH NAME or file dir
                PanelBuilder.AddSmallButtons(2623, strarrVariableNames, frmF, 150) 'Init Events Table title

                frmF.AddPanel(140, 150)
                strarrVariableNames(18) = frmF.AddInitCommand()  'init command for each Evt table
                frmF.SetSize(60, 60)
                strarrVariableNames(164) = frmF.AddListOption(StringTable.GetResourceString(1071973), 5, 3361, 2332, 0, 0, 0) 'Add AED1 value
                strarrVariableNames(167) = frmF.AddListOption(StringTable.GetResourceString(1071984), 5, 3361, 2332, 0, 0, 0) 'Add AED Off Value
                strarrVariableNames(149) = frmF.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'Initial AED On
                ' Unlike case 424, no Initial AED off option is added here, so slot 166 stays
                ' Nothing.
                strarrVariableNames(19) = frmF.AddHiddenValue(StringTable.GetResourceString(846438))  'EEG file name for Init Table

                frmF.SetSize(120, 300)
                strarrVariableNames(150) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1071997), StringTable.GetResourceString(1072078))  'Add. AED1
                strarrVariableNames(155) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))  'Add AED1 Value
                strarrVariableNames(159) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072099), StringTable.GetResourceString(1071973))  'Add AED Off 1
                strarrVariableNames(151) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072128), StringTable.GetResourceString(1071984))  'Add. AED off 2
                strarrVariableNames(153) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072159), StringTable.GetResourceString(841731))  'Initial AED on - AEV
                ' Slot 154 takes the place of slot 158 from case 424; code that reads slot 158
                ' gets Nothing on this page.
                strarrVariableNames(154) = frmF.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1072578), StringTable.GetResourceString(1072601))  'Initial AED off -  AEV + SZ
        End Select

    End Sub

End Module
