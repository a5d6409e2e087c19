' Fills fixed slots of a caller-supplied string array with panel titles and buttons chosen by a
' numeric code, building each entry through a PanelContext from text fetched out of StringTable by
' numeric resource ID. FillEntriesByCode handles codes 0 through 24: each of those codes writes a
' title into slot 14 and one or two ListBox2 buttons into slots 10, 41, 43 or 52. FillRangeLabels
' does the same for range entries in slots 100 and 101. Neither method reads or clears any slot,
' so slots a code does not write keep whatever the caller put there. The array must already be
' long enough for the highest slot a code touches.
Imports Pass2023.Enums
Partial Module LayoutBuilder5

    ''' <summary>
    ''' Results go into the elements of the caller's array rather than being returned. Codes writing
    ''' slot 41 need at least 42 elements, codes 21 and 22 need 44, and codes 23 and 24 need 53, or
    ''' an IndexOutOfRangeException is raised.
    ''' </summary>
    Public Sub FillEntriesByCode(ByVal code As Integer, ByRef entries() As String, ByRef context As PanelBuilder.PanelContext)
        Select Case code
            ' Code -1 is matched explicitly but does nothing, exactly like Case Else, so the array
            ' is left unchanged.
            Case -1
            Case 0
                ' The title text comes from resource 977105 for codes 0, 16, 17, 18 and 20, and
                ' from 177716 for every other code from 1 to 24.
                entries(14) = context.BuildTitle(StringTable.GetResourceString(977105))
                ' The arguments after the label are positional: a small integer (0, 1 or 2 across
                ' the cases), two IDs, a second text that is empty for most codes, and a trailing
                ' number between 150 and 250. PanelContext.BuildButton decides how each one is
                ' used.
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 4088, 5527, "", 170)
            Case 1
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 4102, 5531, StringTable.GetResourceString(1194522), 160)
            Case 2
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 4105, 5534, StringTable.GetResourceString(1194522), 160)
            Case 3
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3671, 5539, "", 180)
            Case 4
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 4111, 5542, StringTable.GetResourceString(1194522), 160)
            Case 5
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 4115, 5543, StringTable.GetResourceString(1194522), 160)
            Case 6
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4076, 5517, "", 170)
                ' Codes 6 and 7 produce the same slot-41 button. They differ only in the fourth
                ' argument of their slot-10 button, 5517 versus 5520.
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 928, 5518, "", 230)
            Case 7
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4076, 5520, "", 170)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 928, 5518, "", 230)
            Case 8
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                ' Codes 8, 9, 10 and 19 write only the title and slot 41. For example, code 8
                ' leaves slot 10 holding whatever value the caller already had there.
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 4069, 5504, "", 230)
            Case 9
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 927, 313, "", 230)
            Case 10
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 928, 313, "", 230)
            Case 11
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4070, 5503, "", 160)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 4069, 5504, "", 230)
            Case 12
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 4065, 5500, "", 180)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 2, 4066, 1898, "", 180)
            Case 13
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4070, 5509, "", 160)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 4069, 5504, "", 230)
            Case 14
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                ' Codes 14 and 15 are identical except for this button's fourth argument, 5514
                ' versus 5512.
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4073, 5514, "", 160)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 927, 5174, "", 230)
            Case 15
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4073, 5512, "", 160)
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 927, 5174, "", 230)
            Case 16
                entries(14) = context.BuildTitle(StringTable.GetResourceString(977105))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 4126, 5559, "", 180)
            Case 17
                entries(14) = context.BuildTitle(StringTable.GetResourceString(977105))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(982021), 0, 4141, 5563, StringTable.GetResourceString(1194541), 170)
            Case 18
                entries(14) = context.BuildTitle(StringTable.GetResourceString(977105))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(982021), 0, 4141, 5567, StringTable.GetResourceString(1194541), 170)
            Case 19
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(41) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 927, 5174, "", 230)
            Case 20
                entries(14) = context.BuildTitle(StringTable.GetResourceString(977105))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 4163, 5595, "", 180)
            Case 21
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 4065, 5500, "", 180)
                ' Codes 21 and 22 place their second button in slot 43 instead of 41. The slot-10
                ' button for code 21 repeats code 12's.
                entries(43) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 1, 2362, 168, "", 150)
            Case 22
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 4070, 5503, "", 150)
                entries(43) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 2, 879, 1992, "", 230)
            Case 23
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 4088, 5527, "", 170)
                ' Codes 23 and 24 repeat the slot-10 buttons of codes 0 and 1 and add a slot-52
                ' button. Because the slots are written in order, an array shorter than 53
                ' elements already has slots 14 and 10 filled when the exception is raised.
                entries(52) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
            Case 24
                entries(14) = context.BuildTitle(StringTable.GetResourceString(177716))
                entries(10) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 4102, 5531, StringTable.GetResourceString(1194522), 160)
                entries(52) = context.BuildButton(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
            ' Codes below -1 or above 24 land here and change nothing, with no error raised.
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' Works like FillEntriesByCode but uses the range builders BuildRangeTitle and
    ''' BuildRangeButton. When code is 0 it needs an array of at least 102 elements.
    ''' </summary>
    Public Sub FillRangeLabels(ByVal code As Integer, ByRef entries() As String, ByRef context As PanelBuilder.PanelContext)


        ' Only code 0 is handled. Any other code, including negative ones, returns with the array
        ' untouched.
        Select Case code
            Case 0

                ' The range title is built from resource 989626 and stored in slot 100, directly
                ' before its button in slot 101.
                entries(100) = context.BuildRangeTitle(StringTable.GetResourceString(989626))
                ' BuildRangeButton takes a _RangeType member and two resource strings, then two
                ' IDs, an empty text and three trailing numbers. The context method determines how
                ' each one is used.
                entries(101) = context.BuildRangeButton(_RangeType.Prop01, StringTable.GetResourceString(1194560), StringTable.GetResourceString(990384), 1286, 5560, "", 270, 0, 230)

        End Select

    End Sub

End Module
