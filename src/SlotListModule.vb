''' <summary>
''' Pushes a display mode or a menu refresh to the same set of forms: the main PASS form, every
''' enabled panel form except a fixed group of panel indices, the secondary and main output forms,
''' and each output form that exists. Three of the routines send a PassMode to each form through
''' SetFormMode, after updating shared lists in Globals (saved panels, recent slots, selected
''' panels). ResetFormsState instead rebuilds each form's output-window menu items from the current
''' OutputForms array. All state lives in Globals, and the lists there keep their count in element 0
''' with entries from index 1.
''' </summary>
Module SlotListModule

    Public Enum PassMode As Integer

        [Default] = 0
        Refresh = 1
        Rebuild = 2

    End Enum


    ''' <summary>
    ''' Broadcasts the Default mode, then logs the saved panel list and refills the list box with
    ''' Favorites if the tree caption shows that view.
    ''' </summary>
    Public Sub RebuildPanelState()

        Dim sString As String
        Dim iCntFrms As Integer
        Dim iCntOut As Integer
        Dim j As Integer

        SetFormMode(PassMode.Default, My.Forms.PASSFrm, False)

        ' Panels with a nonzero IsEnabled value are visited, but the indices in the empty Case are
        ' always skipped; every routine here skips the same nine indices.
        For iCntFrms = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(iCntFrms).IsEnabled <> 0 Then
                Select Case iCntFrms
                    Case 72, 75, 137, 138, 144, 80, 305, 70, 71
                    Case Else
                        SetFormMode(PassMode.Default, Globals.PanelForms(iCntFrms), False)
                End Select
            End If
        Next iCntFrms

        SetFormMode(PassMode.Default, Globals.SecondaryOutputForm, False)
        SetFormMode(PassMode.Default, Globals.MainOutputForm, False)

        For iCntOut = 1 To Globals.MaxOleFrmsIndex
            If Globals.OutputForms(iCntOut) IsNot Nothing Then
                SetFormMode(PassMode.Default, Globals.OutputForms(iCntOut), False)
            End If
        Next iCntOut

        ' The text starts with the count in SavedPanelList(0), followed by each entry behind a
        ' separator from the string table. For example, count 2 with entries 4 and 9 gives the
        ' count, then 4, then 9, each after the separator.
        sString = CStr(Globals.SavedPanelList(0))
        For j = 1 To Globals.SavedPanelList(0)
            sString = sString & StringTable.GetResourceString(86663) & CStr(Globals.SavedPanelList(j))
        Next j

        ActivityLog.EditString(ActivityLog.LogLevel.dvFILE,
                     StringTable.GetResourceString(266127),
                     StringTable.GetResourceString(266148),
                     sString,
                     True)

        ' Only the first 19 characters of the caption are compared, so any text after that prefix
        ' does not affect the check.
        If Left(My.Forms.PASSFrm.lblTreeCaption.Text, 19) = StringTable.GetResourceString(177940) Then
            My.Forms.PASSFrm.FillListBoxfromNode(Pass2023.Enums._OutLineTop.Favorites)
        End If

    End Sub

    ''' <summary>
    ''' Moves SlotId to the front of the most-recent list RecentSlots, which holds at most 8
    ''' entries, then refreshes all forms and logs the new list.
    ''' </summary>
    Public Sub ToggleSlot(ByVal SlotId As Integer)

        Dim i As Integer
        Dim Found As Integer
        Dim j As Integer

        ' When the flag is set, the routine returns before the list or any form is touched.
        If Globals.Flags.IsEnabled Then Exit Sub

        ' If SlotId is already present, the entries after it shift up one place to close the gap,
        ' and the count is left unchanged.
        For i = 1 To Globals.RecentSlots(0)
            If Globals.RecentSlots(i) = SlotId Then
                Found = 1
                For j = i To Globals.RecentSlots(0) - 1
                    Globals.RecentSlots(j) = Globals.RecentSlots(j + 1)
                Next j
                Exit For
            End If
        Next i

        ' A new id grows the list by one, up to 8. When the list is already full, the shift below
        ' drops the last entry.
        If Found = 0 Then
            Globals.RecentSlots(0) = CInt(MathHelper.Min(Globals.RecentSlots(0) + 1, 8))
        End If

        ' Shifts entries down one place to free slot 1. For example, [5,7,9] and toggling 7 gives
        ' [5,9,9] after the gap is closed, then [5,5,9], then [7,5,9]. Toggling 4 instead gives
        ' count 4 and [4,5,7,9].
        For i = Globals.RecentSlots(0) To 2 Step -1
            Globals.RecentSlots(i) = Globals.RecentSlots(i - 1)
        Next i
        Globals.RecentSlots(1) = SlotId

        SetFormMode(PassMode.Refresh, My.Forms.PASSFrm, False)

        For j = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(j).IsEnabled <> 0 Then
                Select Case j
                    Case 72, 75, 137, 138, 144, 80, 305, 70, 71
                    Case Else
                        SetFormMode(PassMode.Refresh, Globals.PanelForms(j), False)
                End Select
            End If
        Next j

        SetFormMode(PassMode.Refresh, Globals.SecondaryOutputForm, False)
        SetFormMode(PassMode.Refresh, Globals.MainOutputForm, False)

        For j = 1 To Globals.MaxOleFrmsIndex
            If Globals.OutputForms(j) IsNot Nothing Then
                SetFormMode(PassMode.Refresh, Globals.OutputForms(j), False)
            End If
        Next j

        ' Logs the count first, then one entry per position, keyed by a string-table prefix joined
        ' to the position number.
        ActivityLog.EditString(ActivityLog.LogLevel.dvFILE,
                     StringTable.GetResourceString(266163),
                     StringTable.GetResourceString(266184),
                     CStr(Globals.RecentSlots(0)),
                     True)

        For i = 1 To Globals.RecentSlots(0)
            ActivityLog.EditString(ActivityLog.LogLevel.dvFILE,
                         StringTable.GetResourceString(266163),
                         StringTable.GetResourceString(266211) & CStr(i),
                         CStr(Globals.RecentSlots(i)),
                         True)
        Next i

    End Sub

    ''' <summary>
    ''' Records which panels are selected, then broadcasts the Rebuild mode. Nothing happens while
    ''' the flag is set.
    ''' </summary>
    Public Sub InitializeSelection()

        Dim NumSelected As Integer
        Dim i As Integer
        Dim iCntFrms As Integer
        Dim iCntOut As Integer

        If Globals.Flags.IsEnabled Then Exit Sub

        ' The ReDim throws away the previous selection. Unlike the other loops, this one counts
        ' only panels whose IsEnabled value is exactly 1, storing their indices from slot 1 and
        ' the count in slot 0.
        ReDim Globals.SelectedPanels(20)
        NumSelected = 0
        For i = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(i).IsEnabled = 1 Then
                NumSelected = NumSelected + 1
                Globals.SelectedPanels(NumSelected) = i
            End If
        Next i
        Globals.SelectedPanels(0) = NumSelected

        SetFormMode(PassMode.Rebuild, My.Forms.PASSFrm, False)

        For iCntFrms = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(iCntFrms).IsEnabled <> 0 Then
                Select Case iCntFrms
                    Case 72, 137, 138, 144, 305, 75, 80, 70, 71
                    Case Else
                        SetFormMode(PassMode.Rebuild, Globals.PanelForms(iCntFrms), False)
                End Select
            End If
        Next iCntFrms

        SetFormMode(PassMode.Rebuild, Globals.SecondaryOutputForm, False)
        SetFormMode(PassMode.Rebuild, Globals.MainOutputForm, False)

        For iCntOut = 1 To Globals.MaxOleFrmsIndex
            If Globals.OutputForms(iCntOut) IsNot Nothing Then
                SetFormMode(PassMode.Rebuild, Globals.OutputForms(iCntOut), False)
            End If
        Next iCntOut

    End Sub

    ''' <summary>
    ''' Runs ApplyFormSettings on the same set of forms the mode broadcasts use, so each form's
    ''' output menu matches OutputForms.
    ''' </summary>
    Public Sub ResetFormsState()

        Dim iCntFrms As Integer
        Dim iCntOut As Integer

        ApplyFormSettings(My.Forms.PASSFrm)

        For iCntFrms = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(iCntFrms).IsEnabled <> 0 Then
                Select Case iCntFrms
                    Case 138, 144, 72, 137, 305, 75, 80, 70, 71
                    Case Else
                        ApplyFormSettings(Globals.PanelForms(iCntFrms))
                End Select
            End If
        Next iCntFrms

        ApplyFormSettings(Globals.SecondaryOutputForm)
        ApplyFormSettings(Globals.MainOutputForm)

        For iCntOut = 1 To Globals.MaxOleFrmsIndex
            If Globals.OutputForms(iCntOut) IsNot Nothing Then
                ApplyFormSettings(Globals.OutputForms(iCntOut))
            End If
        Next iCntOut

    End Sub

    ''' <summary>
    ''' Works through late binding: CallByName reads members named in the string table, so frm only
    ''' needs those members at run time.
    ''' </summary>
    Public Sub ApplyFormSettings(ByRef frm As Object)

        Dim iCntItems As Integer
        Dim iCntMenu As Integer
        Dim iCntFrms As Integer
        Dim MenuItem As Object

        ' First clears menu items 4 through 8 by setting one named property to False and the text
        ' property to an empty string.
        For iCntMenu = 4 To 8
            CallByName(CallByName(frm, StringTable.GetResourceString(266435), CallType.Get, iCntMenu), StringTable.GetResourceString(266454), CallType.Let, False)
            CallByName(CallByName(frm, StringTable.GetResourceString(266435), CallType.Get, iCntMenu), StringTable.GetResourceString(67912), CallType.Let, "")
        Next iCntMenu

        ' This second member is set to False here, and set back to True below only if at least one
        ' output form exists.
        CallByName(CallByName(frm, StringTable.GetResourceString(147545), CallType.Get), StringTable.GetResourceString(266454), CallType.Let, False)

        ' Each existing output form fills the next item from 4 upward with its Text, in
        ' OutputForms order. For example, forms at indices 2 and 5 fill items 4 and 5, and items 6
        ' to 8 stay cleared.
        iCntItems = 4
        For iCntFrms = 1 To Globals.MaxOleFrmsIndex
            If Globals.OutputForms(iCntFrms) IsNot Nothing Then
                MenuItem = CallByName(frm, StringTable.GetResourceString(266435), CallType.Get, iCntItems)
                CallByName(MenuItem, StringTable.GetResourceString(266454), CallType.Let, True)
                CallByName(MenuItem, StringTable.GetResourceString(67912), CallType.Let, Globals.OutputForms(iCntFrms).Text)
                MenuItem = Nothing
                CallByName(CallByName(frm, StringTable.GetResourceString(147545), CallType.Get), StringTable.GetResourceString(266454), CallType.Let, True)
                iCntItems = iCntItems + 1
            End If
        Next iCntFrms

    End Sub


End Module
