' Turns a fixed number of value and decimal-count pairs into one row passed to AddRowValues, along
' with the report, caption and mode. Every entry point here runs the same steps. It sizes an
' Object array one slot larger than its pair count and leaves slot 0 as Nothing. It then stores
' FormatValue's result for pair k in slot k and makes a single AddRowValues call. The pairs are
' formatted in order 1 to N before that call, so the array is complete when it is handed on. The
' forms for 10 to 18 pairs share the name InvokeLateBound and differ only in argument count, while
' the 19-pair form is named InvokeLateCall.
Partial Module ArgumentBridge

	''' <summary>
	''' Takes exactly ten pairs. With positional arguments, the compiler picks this overload when
	''' ten value/decimals pairs come before report. An omitted caption becomes an empty string and
	''' an omitted mode becomes 0, and both are forwarded unchanged.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' An upper bound of 10 gives 11 elements, indices 0 through 10, so each pair number
		' matches its index and index 0 is left over.
		Dim values(10) As Object
		' Slot 0 is set to Nothing so the row stays 1-based: the first formatted value sits in
		' values(1), not values(0). Code that walks the array from index 0 meets this empty
		' leading entry first.
		values(0) = Nothing
		' Each pair is formatted on its own, so decimals1 applies only to value1. The calls run in
		' source order. If FormatValue throws on the third pair, for example, slots 4 to 10 are
		' never filled and the sub exits before AddRowValues, so no row is added.
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		' The last slot's index equals the pair count, 10, which is also values.Length - 1.
		values(10) = FormatValue(value10, decimals10)
		' The whole array is passed in one call after every slot is filled, so AddRowValues never
		' receives a partly built row. report is ByRef in this signature, so the caller's own
		' variable is what gets forwarded here.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes eleven pairs. It follows the same steps as the ten-pair form, and the compiler selects
	''' it when eleven pairs precede report.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' A bound of 11 gives 12 elements. Pair k goes to index k, so nothing is shifted by the
		' unused slot 0.
		Dim values(11) As Object
		' Keeps the leading empty slot so AddRowValues sees the same 1-based layout for every
		' overload, whatever the pair count.
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		' value11 fills index 11, the last valid index. Adding a pair means raising the bound and
		' adding one more assignment, in step with each other.
		values(11) = FormatValue(value11, decimals11)
		' caption and mode pass through untouched. This method itself never reads them.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes twelve pairs. The decimals arguments are Integer, so each pair carries its own count,
	''' and two values in one row can be formatted differently.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' values(12) allocates 13 slots. With twelve pairs, index 12 is the highest one written.
		Dim values(12) As Object
		values(0) = Nothing
		' Values are typed Object, so any value type arrives boxed and goes to FormatValue as it
		' was received.
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		' If the bound and this last index drift apart, an index out of range is raised here
		' before any row is added.
		values(12) = FormatValue(value12, decimals12)
		' Forwards the twelve formatted entries plus the empty slot 0, 13 elements in all.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes thirteen pairs. Because every parameter up to report is positional and required, a
	''' call with too few or too many pairs matches a different overload or none at all.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' The bound of 13 gives 14 elements, one more than the pair count.
		Dim values(13) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		' The thirteenth pair fills the top index, so no slot above 0 is left as Nothing after a
		' normal run.
		values(13) = FormatValue(value13, decimals13)
		' The one call per invocation keeps the row count predictable: each successful call to
		' this overload results in exactly one AddRowValues call.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes fourteen pairs. The body differs from the thirteen-pair form only in the array bound
	''' and one extra assignment.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' Fourteen pairs need indices 1 to 14, so the bound is 14 and Length is 15.
		Dim values(14) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		' The fourteenth formatted value sits at index 14. Reading values(15) here would be out of
		' range.
		values(14) = FormatValue(value14, decimals14)
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes fifteen pairs. Optional parameters must follow the required ones, which is why report
	''' sits after all the pairs and caption and mode come last.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByVal value15 As Object, ByVal decimals15 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' A bound of 15 gives 16 elements, indices 0 to 15.
		Dim values(15) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		values(14) = FormatValue(value14, decimals14)
		' The last formatted entry goes to index 15. Any exception from FormatValue on this pair
		' still prevents the AddRowValues call below.
		values(15) = FormatValue(value15, decimals15)
		' At this point slots 1 to 15 all hold FormatValue results and slot 0 holds Nothing.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes sixteen pairs. It is selected when sixteen value/decimals pairs precede report.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByVal value15 As Object, ByVal decimals15 As Integer, ByVal value16 As Object, ByVal decimals16 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' A bound of 16 gives 17 elements. As in every form, the pair count equals the highest
		' index.
		Dim values(16) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		values(14) = FormatValue(value14, decimals14)
		values(15) = FormatValue(value15, decimals15)
		' value16 with decimals16 fills the final slot, index 16.
		values(16) = FormatValue(value16, decimals16)
		' Passes the 17-element array. report and the optional arguments are the same ones this
		' method received.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes seventeen pairs and follows the identical fill-then-forward sequence.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByVal value15 As Object, ByVal decimals15 As Integer, ByVal value16 As Object, ByVal decimals16 As Integer, ByVal value17 As Object, ByVal decimals17 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' Seventeen pairs map to indices 1 to 17, so the bound is 17 and the array holds 18
		' elements.
		Dim values(17) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		values(14) = FormatValue(value14, decimals14)
		values(15) = FormatValue(value15, decimals15)
		values(16) = FormatValue(value16, decimals16)
		' Index 17 is the last one. A caller that has only sixteen values must use the
		' sixteen-pair overload rather than pad this one.
		values(17) = FormatValue(value17, decimals17)
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes eighteen pairs, the largest form that shares the InvokeLateBound name.
	''' </summary>
	Public Sub InvokeLateBound(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByVal value15 As Object, ByVal decimals15 As Integer, ByVal value16 As Object, ByVal decimals16 As Integer, ByVal value17 As Object, ByVal decimals17 As Integer, ByVal value18 As Object, ByVal decimals18 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' A bound of 18 gives 19 elements, indices 0 through 18.
		Dim values(18) As Object
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		values(14) = FormatValue(value14, decimals14)
		values(15) = FormatValue(value15, decimals15)
		values(16) = FormatValue(value16, decimals16)
		values(17) = FormatValue(value17, decimals17)
		' The eighteenth pair goes to index 18, filling the array.
		values(18) = FormatValue(value18, decimals18)
		' Hands the finished eighteen-value row, with its empty slot 0, to AddRowValues in a
		' single call.
		AddRowValues(values, report, caption, mode)
	End Sub

	''' <summary>
	''' Takes nineteen pairs under the separate name InvokeLateCall, so callers reach it by that
	''' name rather than through InvokeLateBound's overload choice. Otherwise its steps match the
	''' other forms.
	''' </summary>
	Public Sub InvokeLateCall(ByVal value1 As Object, ByVal decimals1 As Integer, ByVal value2 As Object, ByVal decimals2 As Integer, ByVal value3 As Object, ByVal decimals3 As Integer, ByVal value4 As Object, ByVal decimals4 As Integer, ByVal value5 As Object, ByVal decimals5 As Integer, ByVal value6 As Object, ByVal decimals6 As Integer, ByVal value7 As Object, ByVal decimals7 As Integer, ByVal value8 As Object, ByVal decimals8 As Integer, ByVal value9 As Object, ByVal decimals9 As Integer, ByVal value10 As Object, ByVal decimals10 As Integer, ByVal value11 As Object, ByVal decimals11 As Integer, ByVal value12 As Object, ByVal decimals12 As Integer, ByVal value13 As Object, ByVal decimals13 As Integer, ByVal value14 As Object, ByVal decimals14 As Integer, ByVal value15 As Object, ByVal decimals15 As Integer, ByVal value16 As Object, ByVal decimals16 As Integer, ByVal value17 As Object, ByVal decimals17 As Integer, ByVal value18 As Object, ByVal decimals18 As Integer, ByVal value19 As Object, ByVal decimals19 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal mode As Integer = 0)
		' A bound of 19 gives 20 elements. This is the widest row built here.
		Dim values(19) As Object
		' Slot 0 is left empty here too, so this row has the same 1-based shape as those from the
		' InvokeLateBound forms.
		values(0) = Nothing
		values(1) = FormatValue(value1, decimals1)
		values(2) = FormatValue(value2, decimals2)
		values(3) = FormatValue(value3, decimals3)
		values(4) = FormatValue(value4, decimals4)
		values(5) = FormatValue(value5, decimals5)
		values(6) = FormatValue(value6, decimals6)
		values(7) = FormatValue(value7, decimals7)
		values(8) = FormatValue(value8, decimals8)
		values(9) = FormatValue(value9, decimals9)
		values(10) = FormatValue(value10, decimals10)
		values(11) = FormatValue(value11, decimals11)
		values(12) = FormatValue(value12, decimals12)
		values(13) = FormatValue(value13, decimals13)
		values(14) = FormatValue(value14, decimals14)
		values(15) = FormatValue(value15, decimals15)
		values(16) = FormatValue(value16, decimals16)
		values(17) = FormatValue(value17, decimals17)
		values(18) = FormatValue(value18, decimals18)
		' value19 fills index 19. With this assignment every slot from 1 to 19 holds a formatted
		' value.
		values(19) = FormatValue(value19, decimals19)
		' Forwards the twenty-element array. As in the other forms, report, caption and mode reach
		' AddRowValues exactly as they were passed in.
		AddRowValues(values, report, caption, mode)
	End Sub

End Module
