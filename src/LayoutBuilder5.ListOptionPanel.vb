' Builds one panel of list options whose contents depend on an integer selector, and stores the
' value each builder call returns into fixed slots of a caller-supplied string array. BuildLayout
' first creates the panel through the shared PanelContext, then sizes it and adds between three
' and eight options for the chosen selector, each labelled with text from StringTable. Results
' leave the method through the Sheetname slots and through the changes made to sobj, so the slot
' numbers written here matter to any code that reads the array afterwards.
Partial Module LayoutBuilder5

	''' <summary>
	''' Sheetname must already hold at least 19 elements, and up to index 53 when d2 is 24, or the
	''' writes throw IndexOutOfRangeException. Slots that the chosen case does not write keep
	''' whatever they held before, so reusing one array across calls with different d2 values can
	''' leave entries from an earlier layout.
	''' </summary>
	Public Sub BuildLayout(ByVal d2 As Integer, ByRef Sheetname() As String, ByRef sobj As PanelBuilder.PanelContext)
		With sobj
			' The panel is created before the Select, so a panel exists even when d2 matches no
			' case.
			.AddPanel(170, 150)
			' This is read after AddPanel and before any option is added, so slot 18 is written
			' for every d2, matched or not.
			Sheetname(18) = .GetPanelName()
			' There is no Case Else. Values 25 to 27 and anything outside 0 to 28 match nothing,
			' so SetSize is never called, no options are added, and only slot 18 is written.
			Select Case d2
				Case 0
					' Every case calls SetSize before adding its options. The second argument is
					' always 60, and the first ranges from 62 to 180 depending on the case.
					.SetSize(180, 60)
					' In every case slots 21 and 35 receive these same two resource strings, and
					' every AddListOption call passes the same trailing arguments 5, 3361, 2332,
					' 0, 0, 0. Only the string id and the destination slot change from call to
					' call.
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
				' Cases 0 to 2 differ only in the width passed to SetSize and in the text of the
				' third option.
				Case 1
					.SetSize(155, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1024871), 5, 3361, 2332, 0, 0, 0)
				Case 2
					.SetSize(145, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1224688), 5, 3361, 2332, 0, 0, 0)
				' Cases 3 to 10 share the first four options, with 847269 in slot 36 and 903577 in
				' slot 41. Case 3 stops at four options, while cases 4 to 10 each add a fifth in
				' slot 43 with different text.
				Case 3
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
				Case 4
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
				' Case 5 matches case 4 except for the string placed in slot 43.
				Case 5
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(921659), 5, 3361, 2332, 0, 0, 0)
				Case 6
					.SetSize(65, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(1224731), 5, 3361, 2332, 0, 0, 0)
				Case 7
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
				Case 8
					.SetSize(65, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(922615), 5, 3361, 2332, 0, 0, 0)
				Case 9
					.SetSize(82, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(1224746), 5, 3361, 2332, 0, 0, 0)
				Case 10
					.SetSize(65, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(920463), 5, 3361, 2332, 0, 0, 0)
				' Cases 11 to 15 repeat the pattern of cases 3 to 10 but use 886937 in slot 41.
				' For example, case 13 uses the same width of 62 and the same slot-43 string
				' 922799 as case 4, and case 15 pairs with case 10, both at width 65 with 920463.
				Case 11
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
				' This case is identical to case 11 in size and in every option, so a change made
				' to one of them is not applied to the other.
				Case 12
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
				Case 13
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
				Case 14
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(921659), 5, 3361, 2332, 0, 0, 0)
				Case 15
					.SetSize(65, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(920463), 5, 3361, 2332, 0, 0, 0)
				' Cases 16 and 17 both place 1223998 in slot 41. They differ in the slot-36 text
				' and in width, 62 for case 16 and 70 for case 17.
				Case 16
					.SetSize(62, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1223998), 5, 3361, 2332, 0, 0, 0)
				Case 17
					.SetSize(70, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1224769), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1223998), 5, 3361, 2332, 0, 0, 0)
				' Cases 18 and 19 go back to three options.
				Case 18
					.SetSize(90, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
				Case 19
					.SetSize(64, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1188861), 5, 3361, 2332, 0, 0, 0)
				' Case 20 uses the same slot-36 text as case 19, then adds options in slots 41 and
				' 42 and widens the panel from 64 to 130.
				Case 20
					.SetSize(130, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1188861), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
					' Slot 42 is written only in this case.
					Sheetname(42) = .AddListOption(StringTable.GetResourceString(1224786), 5, 3361, 2332, 0, 0, 0)
				' Slot 39 is first used here, always with 975102, and cases 22, 23, 24 and 28
				' reuse that same string in slot 39.
				Case 21
					.SetSize(95, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
					Sheetname(39) = .AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
				Case 22
					.SetSize(160, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(1224801), 5, 3361, 2332, 0, 0, 0)
					Sheetname(39) = .AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
				' The calls in this case are not written in slot order: slot 46 comes before 41,
				' 41 before 39, and 39 before 43. Each call goes to sobj in the written sequence,
				' so reordering these lines leaves the same values in the array but changes the
				' order in which the options reach the context.
				Case 23
					.SetSize(100, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
					' Slot 46 is written only in cases 23 and 24, both times with 1048559.
					Sheetname(46) = .AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
					Sheetname(39) = .AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(1224852), 5, 3361, 2332, 0, 0, 0)
				' Case 24 adds eight options, the most of any case. It does not put 847269 in slot
				' 36 and instead writes slot 36 fifth with 910233.
				Case 24
					.SetSize(135, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(39) = .AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
					Sheetname(43) = .AddListOption(StringTable.GetResourceString(1224852), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(910233), 5, 3361, 2332, 0, 0, 0)
					' Slot 53 is the highest index this method writes, so the array needs at least
					' 54 elements when d2 is 24. The string placed here is 922799, the same one
					' that cases 4 and 13 put in slot 43.
					Sheetname(53) = .AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
					Sheetname(46) = .AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
				' Case 28 matches case 21 in width (95) and in its first four options, and adds
				' 1047951 in slot 41.
				Case 28
					.SetSize(95, 60)
					Sheetname(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
					Sheetname(35) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
					Sheetname(36) = .AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
					Sheetname(39) = .AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
					Sheetname(41) = .AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
			End Select
		End With
	End Sub

End Module
