Partial Module ArgumentBridge

	''' <summary>
	''' Passes values to the append routine in the order given by argOrder, so argument i is
	''' values(argOrder(i)). For example, argOrder {2, 0} with values {a, b, c} passes c, then
	''' a. Every entry of argOrder must be a valid index into values, or an
	''' IndexOutOfRangeException is thrown. Repeated indices pass the same value more than once.
	''' Values whose index is never listed are left out. The target is passed ByRef, so the
	''' callee can replace the caller's reference.
	''' </summary>
	Public Sub InvokeWithArguments(ByVal argOrder() As Integer, ByVal values() As Object, ByRef target As PanelObjects.HeType)
		' Cases are keyed by upper bound, which is the count minus one, so Case 0 handles one
		' entry and Case 20 handles twenty-one. An empty argOrder has upper bound -1, and one
		' with more than twenty-one entries goes past Case 20. Neither matches a case, so
		' nothing is appended and no error is raised. A Nothing argOrder throws a
		' NullReferenceException here.
		Select Case argOrder.GetUpperBound(0)
			' The single-value call has no trailing 0 after the empty string, unlike every
			' other case.
			Case 0 : AppendNumberedValues(values(argOrder(0)), 0, target, "")
			' Each value is followed by a 0, and the list ends with target, an empty string
			' and 0. Any new case must keep this same argument pattern.
			Case 1 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, target, "", 0)
			Case 2 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, target, "", 0)
			Case 3 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 target, "", 0)
			Case 4 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, target, "", 0)
			Case 5 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, target, "", 0)
			Case 6 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, target, "", 0)
			Case 7 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, target, "", 0)
			Case 8 : AppendNumberedValues(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, target, "", 0)
			' From ten values upward, up to twenty, the call goes to InvokeLateBound instead
			' of AppendNumberedValues, with the same argument pattern.
			Case 9 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, target, "", 0)
			Case 10 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, target, "", 0)
			Case 11 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 target, "", 0)
			Case 12 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, target, "", 0)
			Case 13 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, target, "", 0)
			Case 14 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, target, "", 0)
			Case 15 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 target, "", 0)
			Case 16 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 values(argOrder(16)), 0, target, "", 0)
			Case 17 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 values(argOrder(16)), 0, values(argOrder(17)), 0, target, "", 0)
			Case 18 : InvokeLateCall(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 values(argOrder(16)), 0, values(argOrder(17)), 0, values(argOrder(18)), 0, target, "", 0)
			Case 19 : InvokeLateBound(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 values(argOrder(16)), 0, values(argOrder(17)), 0, values(argOrder(18)), 0, values(argOrder(19)), 0, _
					 target, "", 0)
			' Only the twenty-one-value case calls InvokeLateCall.
			Case 20 : InvokeLateCall(values(argOrder(0)), 0, values(argOrder(1)), 0, values(argOrder(2)), 0, values(argOrder(3)), 0, _
					 values(argOrder(4)), 0, values(argOrder(5)), 0, values(argOrder(6)), 0, values(argOrder(7)), 0, _
					 values(argOrder(8)), 0, values(argOrder(9)), 0, values(argOrder(10)), 0, values(argOrder(11)), 0, _
					 values(argOrder(12)), 0, values(argOrder(13)), 0, values(argOrder(14)), 0, values(argOrder(15)), 0, _
					 values(argOrder(16)), 0, values(argOrder(17)), 0, values(argOrder(18)), 0, values(argOrder(19)), 0, _
					 values(argOrder(20)), 0, target, "", 0)
		End Select
	End Sub

End Module
