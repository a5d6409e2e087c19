' Builds a main screen and a button panel through a PanelBuilder.PanelContext, and can blank
' chosen entries of a caller-owned Labels array. Each Add call returns a string that is stored at
' a fixed index in Labels, so the array must reach at least index 203. BuildMainScreen and
' BuildButtonPanel pick a layout by IndxStart. They call the Add methods in a set order, putting
' some calls between EndUpdate and BeginUpdate. ClearSlots works on its own from slot indexes the
' caller passes in.
Imports Pass2023

Partial Module LayoutBuilder5
    ''' <summary>
    ''' Select Case runs only the first matching branch, so if firstIndex equals secondIndex only
    ''' the firstIndex branch runs. If currentIndex matches neither, Labels is left unchanged.
    ''' Example: currentIndex = firstIndex and firstOption = 2 clears slot1, slot2, slot3 and slot5
    ''' but keeps slot4.
    ''' </summary>
    Sub ClearSlots(ByVal firstIndex As Integer, ByVal secondIndex As Integer, ByVal currentIndex As Integer, ByVal firstOption As Integer, ByVal secondOption As Integer, ByVal slot1 As Integer, ByVal slot2 As Integer, ByVal slot3 As Integer, ByVal slot4 As Integer, ByVal slot5 As Integer, ByVal slot6 As Integer, ByRef Labels() As String)
        Select Case currentIndex
            Case firstIndex
                Labels(slot1) = ""
                Labels(slot2) = ""
                Labels(slot3) = ""
                ' Slots 1 to 3 are cleared even when firstOption is outside 0 to 3.
                Select Case firstOption
                    Case 0
                        Labels(slot4) = ""
                        Labels(slot5) = ""
                    ' Option 1 clears nothing beyond slots 1 to 3.
                    Case 1
                    Case 2
                        Labels(slot5) = ""
                    Case 3
                        Labels(slot4) = ""
                        Labels(slot5) = ""
                End Select
            ' This branch never touches slot1 or slot2, and secondOption values 0 and 1 clear the
            ' same slots.
            Case secondIndex
                Select Case secondOption
                    Case 0
                        Labels(slot3) = ""
                        Labels(slot4) = ""
                        Labels(slot6) = ""
                    Case 1
                        Labels(slot3) = ""
                        Labels(slot4) = ""
                        Labels(slot6) = ""
                    Case 2
                        Labels(slot4) = ""
                        Labels(slot6) = ""
                    Case 3
                        Labels(slot4) = ""
                        Labels(slot5) = ""
                        Labels(slot3) = ""
                    Case 4
                        Labels(slot4) = ""
                        Labels(slot5) = ""
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' IndxStart 0 and 1 add the same controls, but only 0 also runs ParseFieldValues. Any other
    ''' value adds nothing.
    ''' </summary>
    Sub BuildMainScreen(ByVal IndxStart As Integer, ByRef Labels() As String, ByRef Message As PanelBuilder.PanelContext)

        ' Only FirstCode, ThirdCode and SixthCode are assigned before ParseFieldValues receives
        ' this value.
        Dim SLayout As PanelBuilder.PassFieldIndexes = Nothing

        Select Case IndxStart
            Case 0
                Message.AddPanel(110, 60)
                Labels(55) = Message.AddHeading(StringTable.GetResourceString(845779))
                Labels(11) = Message.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                Labels(28) = Message.AddNumberedCheckBox(112)
                ' The divider is added between EndUpdate and BeginUpdate, so these three calls
                ' must stay in this order.
                Message.EndUpdate()
                Labels(112) = Message.AddDivider()
                Message.BeginUpdate()
                SLayout.FirstCode = 135
                SLayout.ThirdCode = 136
                SLayout.SixthCode = 137
                ' ParseFieldValues receives Labels and Message, so it runs between the divider and
                ' the check boxes that follow.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, SLayout, Labels, Message)
                ' The check boxes are added in the order First, Third, Fourth, Second, and their
                ' results go to indexes 203, 140, 188 and 47.
                Labels(203) = Message.AddFirstCheckBox()
                Labels(140) = Message.AddThirdCheckBox()
                Labels(188) = Message.AddFourthCheckBox()
                Labels(47) = Message.AddSecondCheckBox()
            Case 1
                Message.AddPanel(110, 60)
                Labels(55) = Message.AddHeading(StringTable.GetResourceString(845779))
                Labels(11) = Message.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                Labels(28) = Message.AddNumberedCheckBox(112)
                Message.EndUpdate()
                Labels(112) = Message.AddDivider()
                Message.BeginUpdate()
                Labels(203) = Message.AddFirstCheckBox()
                Labels(140) = Message.AddThirdCheckBox()
                Labels(188) = Message.AddFourthCheckBox()
                Labels(47) = Message.AddSecondCheckBox()
        End Select



    End Sub
    ''' <summary>
    ''' IndxStart 0 and 1 differ only in the second resource string of the Alpha range box. Case 2
    ''' uses other strings and numbers and adds no list or combo button. Other values add nothing.
    ''' Indx is passed to every range box.
    ''' </summary>
    Sub BuildButtonPanel(ByVal IndxStart As Integer, ByVal Indx As Integer, ByRef Labels() As String, ByRef Message As PanelBuilder.PanelContext)
        Select Case IndxStart
            Case 0
                Labels(38) = Message.AddHeading(StringTable.GetResourceString(841678))
                Labels(9) = Message.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(1224879), StringTable.GetResourceString(841722), 1286, 3703, "", 0, 0, Indx)
                Labels(8) = Message.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(1224918), StringTable.GetResourceString(883338), 908, 3691, "", 0, 0, Indx)
                Labels(61) = Message.AddListButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1224947), 1, 4067, 5502, StringTable.GetResourceString(1224992), 160)
                Message.EndUpdate()
                ' The top position is read when this call runs, after EndUpdate. For example,
                ' BaseTop 100 and OffsetBase 20 give 284.
                Labels(49) = Message.AddComboButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1225011), 2, 4068, 5501, 0, 60, Message.BaseTop + Message.OffsetBase + 164, 3)
                Message.BeginUpdate()
            Case 1
                Labels(38) = Message.AddHeading(StringTable.GetResourceString(841678))
                Labels(9) = Message.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(1224879), StringTable.GetResourceString(841722), 1286, 3703, "", 0, 0, Indx)
                Labels(8) = Message.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(1224918), StringTable.GetResourceString(841744), 908, 3691, "", 0, 0, Indx)
                Labels(61) = Message.AddListButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1224947), 1, 4067, 5502, StringTable.GetResourceString(1224992), 160)
                Message.EndUpdate()
                Labels(49) = Message.AddComboButton(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1225011), 2, 4068, 5501, 0, 60, Message.BaseTop + Message.OffsetBase + 164, 3)
                Message.BeginUpdate()
            Case 2
                Labels(38) = Message.AddHeading(StringTable.GetResourceString(841678))
                ' This case has no EndUpdate or BeginUpdate pair, because no control is added
                ' outside the update bracket.
                Labels(9) = Message.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747, "", 0, 0, Indx)
                Labels(8) = Message.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029, "", 0, 0, Indx)
        End Select
    End Sub
End Module
