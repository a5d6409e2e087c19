Imports NCSS1

Imports FarPoint.Win.Spread
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks

Imports Nevron.Chart
Imports Nevron.Chart.WinForm

Partial Module LayoutBuilder5

    ''' <summary>
    ''' Every branch writes into fixed slots of encell, up to index 57, so the array needs at least
    ''' 58 elements. Nothing here clears the array, so a slot that a branch does not write keeps the
    ''' value it held before the call.
    ''' </summary>
    Public Sub ConfigureControls(ByVal mode As Integer, ByVal subType As Integer, ByRef encell As String(), ByRef panel As PanelBuilder.PanelContext)
        ' The mode selects one of three layouts, and subType is read only when mode is 0.
        Select Case mode
            ' Case order in the source has no effect, because each Case is a distinct constant and
            ' only one branch runs. A mode 2 call adds nine list items, storing them in slots 20,
            ' 32, 22, 37, 34, 39, 48, 49 and 43 in that order.
            Case 2
                ' Modes 1 and 2 add the same list except in three places: mode 2 is 130 wide
                ' instead of 120, it uses a different string for slot 34, and it adds slot 43.
                encell(56) = panel.STR_NEXT()
                ' Modes 0, 1 and 2 all use the same order: store STR_NEXT in slot 56, call
                ' SaveCursor, call SetSize, then add the list items. Keep this order if you add a
                ' mode. Since an unknown mode runs none of these calls, slot 56 then keeps
                ' whatever the caller left in it.
                panel.SaveCursor()
                ' The height is 60 here as in every other SetSize call. The only sizing change a
                ' branch makes is to the width.
                panel.SetSize(130, 60)

                ' Each AddListItem result goes into a fixed slot. The order in which items are
                ' added does not follow slot order, since 32 comes before 22 and 37 before 34.
                ' Move or swap a line here and the add order changes, while the slot each result
                ' lands in stays the same.
                encell(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                encell(32) = panel.AddListItem(StringTable.GetResourceString(1225076), 5, 3361, 2331, 0, 0, 0)
                encell(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                encell(37) = panel.AddListItem(StringTable.GetResourceString(1225107), 5, 3361, 2331, 0, 0, 0)
                ' This slot 34 item uses 842078. Mode 1 uses 1225184 for the same slot, and mode 0
                ' uses 1225209 with 6 in place of 5.
                encell(34) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)
                encell(39) = panel.AddListItem(StringTable.GetResourceString(1225132), 5, 3361, 2331, 0, 0, 0)
                ' Slot 39 and slot 49 are written only by modes 1 and 2. A mode 0 call leaves both
                ' slots untouched, even though it writes slot 48 for subTypes 21 and 22.
                encell(48) = panel.AddListItem(StringTable.GetResourceString(1225169), 5, 3361, 2331, 0, 0, 0)
                encell(49) = panel.AddListItem(StringTable.GetResourceString(1188786), 5, 3361, 2331, 0, 0, 0)
                ' This is the last item in mode 2 and the only difference in item count from mode
                ' 1. Among mode 0 calls, only subType 18 writes slot 43. A mode 1 call leaves slot
                ' 43 as the caller had it.
                encell(43) = panel.AddListItem(StringTable.GetResourceString(1224786), 5, 3361, 2331, 0, 0, 0)
            Case 1
                ' This branch matches mode 2 line for line apart from the width and the slot 34
                ' string, and it stops after slot 49 with eight items.
                encell(56) = panel.STR_NEXT()
                panel.SaveCursor()
                ' A width of 120 is also what mode 0 gives subType 9. The other mode 0 subTypes
                ' get 115, 135 or 165.
                panel.SetSize(120, 60)

                encell(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                encell(32) = panel.AddListItem(StringTable.GetResourceString(1225076), 5, 3361, 2331, 0, 0, 0)
                encell(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                encell(37) = panel.AddListItem(StringTable.GetResourceString(1225107), 5, 3361, 2331, 0, 0, 0)
                encell(34) = panel.AddListItem(StringTable.GetResourceString(1225184), 5, 3361, 2331, 0, 0, 0)
                encell(39) = panel.AddListItem(StringTable.GetResourceString(1225132), 5, 3361, 2331, 0, 0, 0)
                encell(48) = panel.AddListItem(StringTable.GetResourceString(1225169), 5, 3361, 2331, 0, 0, 0)
                encell(49) = panel.AddListItem(StringTable.GetResourceString(1188786), 5, 3361, 2331, 0, 0, 0)
            Case 0
                encell(56) = panel.STR_NEXT()
                ' Up to this point mode 0 runs the same steps as modes 1 and 2. From here on, the
                ' width and the list items depend on subType.
                panel.SaveCursor()
                ' The width depends on subType only in mode 0. Any subType not listed falls back
                ' to 115, including values outside 0 to 22. The height is 60 in every branch.
                Select Case subType
                    ' For example, subType 9 gives 120, subType 20 gives 165 and subType 22 gives
                    ' 135. SubType 5 gives 115, and so do -1 or 40, both through Case Else.
                    Case 9
                        panel.SetSize(120, 60)
                    Case 20
                        panel.SetSize(165, 60)
                    Case 22
                        panel.SetSize(135, 60)
                    Case Else
                        panel.SetSize(115, 60)
                End Select
                ' Mode 0 always adds these five items, in slots 20, 32, 22, 34 and 37, before any
                ' subType item. Slots 20, 32, 22 and 37 use the same strings as modes 1 and 2.
                encell(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                encell(32) = panel.AddListItem(StringTable.GetResourceString(1225076), 5, 3361, 2331, 0, 0, 0)
                encell(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' This item passes 6 where the other items in this block pass 5. It is also added
                ' before slot 37, while modes 1 and 2 add slot 37 before slot 34. Keep both
                ' details if the items are reordered.
                encell(34) = panel.AddListItem(StringTable.GetResourceString(1225209), 6, 3361, 2331, 0, 0, 0)
                ' In every mode, slot 37 gets 1225107 with argument 5, so this item matches modes
                ' 1 and 2 apart from its position in the add order.
                encell(37) = panel.AddListItem(StringTable.GetResourceString(1225107), 5, 3361, 2331, 0, 0, 0)
                ' A subType with no case here adds nothing after the five common items, but it
                ' still gets the width chosen above.
                Select Case subType
                    ' SubTypes 0 to 5 and 10 to 14 all start with 847269 in slot 33 and 903577 in
                    ' slot 42. SubTypes 0 and 1 differ only in the string for slot 44.
                    Case 0
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(1224746), 5, 3361, 2331, 0, 0, 0)
                    Case 1
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(1225240), 5, 3361, 2331, 0, 0, 0)
                    ' SubType 2 leaves out slot 45, and subType 3 adds nothing after slot 42. A
                    ' subType 3 call therefore adds seven items and leaves slots 44 and 45
                    ' unchanged.
                    Case 2
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        ' String 922799 also appears in slot 44 for subType 12 and in slot 50 for
                        ' subType 22.
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                    Case 3
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                    Case 4
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(921659), 5, 3361, 2331, 0, 0, 0)
                    Case 5
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(1224731), 5, 3361, 2331, 0, 0, 0)
                    ' SubTypes 6, 7 and 8 put 900033 in slot 33 and add just two items. The only
                    ' difference between them is the string in slot 42.
                    Case 6
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                    Case 7
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                    Case 8
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                    ' SubType 9 adds one item only. A mode 0, subType 9 call therefore gets width
                    ' 120 and six items in slots 20, 32, 22, 34, 37 and 33.
                    Case 9
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(1225255), 5, 3361, 2331, 0, 0, 0)
                    ' SubType 10 matches subTypes 4 and 5 except for its slot 44 string, 920463,
                    ' which it shares with subType 14.
                    Case 10
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)

                        encell(44) = panel.AddListItem(StringTable.GetResourceString(920463), 5, 3361, 2331, 0, 0, 0)
                    ' SubTypes 11 to 14 all put 886937 in slot 45. SubTypes 12, 13 and 14 equal
                    ' subTypes 2, 4 and 10 plus that slot 45 item, with slot 44 added after slot
                    ' 45.
                    Case 11
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                    Case 12
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                    Case 13
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(921659), 5, 3361, 2331, 0, 0, 0)
                    Case 14
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(920463), 5, 3361, 2331, 0, 0, 0)
                    ' In subTypes 15, 16 and 18, slot 45 is filled before slot 42, and the 881258
                    ' item goes last. SubTypes 15 and 16 differ only in the slot 33 string.
                    Case 15
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1223998), 5, 3361, 2331, 0, 0, 0)
                        ' The 881258 item passes 1 instead of 5 here and in subTypes 16 and 18.
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                    Case 16
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(1224769), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1223998), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                    Case 17
                        ' SubType 17 does not use 881258. It puts 1225296 in slot 42, the string
                        ' that subType 18 puts in slot 43.
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(1225296), 5, 3361, 2331, 0, 0, 0)
                    Case 18
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(1224769), 5, 3361, 2331, 0, 0, 0)
                        ' This subType stores the 1225296 item in slot 43, where subType 17 uses
                        ' slot 42, because slot 42 receives the 881258 item added last.
                        encell(43) = panel.AddListItem(StringTable.GetResourceString(1225296), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1223998), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                    Case 19
                        ' SubTypes 19 and 20 differ only in the slot 33 string. SubType 20 also
                        ' gets the widest panel, 165 from the first subType switch.
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1225307), 5, 3361, 2331, 0, 0, 0)
                    Case 20
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(1224801), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1225307), 5, 3361, 2331, 0, 0, 0)
                    Case 21
                        ' SubType 21 adds slot 44 before slot 42, and it is one of the two
                        ' subTypes that write slot 48. That makes ten items in total, counting the
                        ' five common ones.
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1225307), 5, 3361, 2331, 0, 0, 0)
                        encell(48) = panel.AddListItem(StringTable.GetResourceString(1224852), 5, 3361, 2331, 0, 0, 0)
                    Case 22
                        ' SubType 22 adds six items after the common five, eleven in all, and its
                        ' width is 135. It shares 1048559, 1047951, 1225307 and 1224852 with
                        ' subType 21.
                        encell(33) = panel.AddListItem(StringTable.GetResourceString(910233), 5, 3361, 2331, 0, 0, 0)
                        ' Slot 50 is written only by this subType. Slot 48 is written only by
                        ' subTypes 21 and 22 in mode 0 and by modes 1 and 2.
                        encell(50) = panel.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                        encell(44) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                        encell(42) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                        encell(45) = panel.AddListItem(StringTable.GetResourceString(1225307), 5, 3361, 2331, 0, 0, 0)
                        encell(48) = panel.AddListItem(StringTable.GetResourceString(1224852), 5, 3361, 2331, 0, 0, 0)
                End Select


        End Select
        ' This and the text field below run for every mode, including values other than 0, 1 and
        ' 2. An unknown mode still gets this string and the text field, but no size, no cursor
        ' save and no list items.
        encell(57) = panel.DRAW_STRING(StringTable.GetResourceString(846160))
        ' This line and the DRAW_STRING line run after the mode's items. Slots 57 and 13 are
        ' therefore the only slots written on every call, whatever the mode and subType. The text
        ' field is built from the two 846181 and 846192 strings with the same 510, 0, 80 arguments
        ' on each call.
        encell(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    End Sub

    ''' <summary>
    ''' Only mode 0 assigns caption identifiers. For mode 1 and any other value the writer's caption
    ''' fields keep the values they already had.
    ''' </summary>
    Public Sub SetKeyCodes(ByVal mode As Integer, ByRef writer As PanelBuilder.PassSectionWriter)
        ' Mode 0 sets sixteen caption fields to 58 and 59, then to 108 through 122 with 112
        ' skipped. The assignments are not in field-number order.
        Select Case mode
            Case 0
                ' Each field gets a fixed number, and no value is used twice. To change one, edit
                ' its single assignment. The rest do not depend on it.
                writer.CaptionId15 = 58
                writer.CaptionId27 = 59
                writer.CaptionId28 = 108
                writer.CaptionId30 = 109
                writer.CaptionId12 = 110
                writer.CaptionId13 = 111
                writer.CaptionId22 = 113
                writer.CaptionId23 = 114
                writer.CaptionId24 = 115
                writer.CaptionId17 = 116
                writer.CaptionId18 = 117
                writer.CaptionId19 = 118
                writer.CaptionId06 = 119
                writer.CaptionId07 = 120
                writer.CaptionId08 = 121
                writer.CaptionId09 = 122
            ' Mode 1 is matched but has no statements, so it ends up the same as any unlisted
            ' mode.
            Case 1
        End Select
    End Sub

End Module
