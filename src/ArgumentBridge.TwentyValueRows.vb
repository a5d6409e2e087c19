' Builds one row of formatted values from a fixed number of value/format argument pairs and hands
' it, with the report, caption and options, to AddRowValues. Each sub runs its pairs through
' FormatValue in argument order. It stores them from slot 1 onward so an element's index equals
' its argument's number, and leaves slot 0 empty. Only then does it make its single AddRowValues
' call. The two subs differ only in how many pairs they accept: twenty or twenty-one.
Partial Module ArgumentBridge
    ''' <summary>
    ''' Each valueN is formatted only with the formatN of the same number. caption and options
    ''' default to an empty string and zero and are forwarded unchanged, and report is taken ByRef
    ''' and passed straight on to AddRowValues.
    ''' </summary>
    Public Sub InvokeLateBound(ByVal value1 As Object, ByVal format1 As Integer, ByVal value2 As Object, ByVal format2 As Integer, ByVal value3 As Object, ByVal format3 As Integer, ByVal value4 As Object, ByVal format4 As Integer, ByVal value5 As Object, ByVal format5 As Integer, ByVal value6 As Object, ByVal format6 As Integer, ByVal value7 As Object, ByVal format7 As Integer, ByVal value8 As Object, ByVal format8 As Integer, ByVal value9 As Object, ByVal format9 As Integer, ByVal value10 As Object, ByVal format10 As Integer, ByVal value11 As Object, ByVal format11 As Integer, ByVal value12 As Object, ByVal format12 As Integer, ByVal value13 As Object, ByVal format13 As Integer, ByVal value14 As Object, ByVal format14 As Integer, ByVal value15 As Object, ByVal format15 As Integer, ByVal value16 As Object, ByVal format16 As Integer, ByVal value17 As Object, ByVal format17 As Integer, ByVal value18 As Object, ByVal format18 As Integer, ByVal value19 As Object, ByVal format19 As Integer, ByVal value20 As Object, ByVal format20 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal options As Integer = 0)
        ' A Visual Basic array bound is the upper index, so values(20) holds 21 elements, indices
        ' 0 through 20, one more than the number of pairs.
        Dim values(20) As Object
        ' Slot 0 is set to Nothing so that value1 lands at index 1 and value20 at index 20.
        values(0) = Nothing
        ' FormatValue runs once per pair, in order from 1 to 20, before AddRowValues is called; if
        ' any of these calls throws, AddRowValues is never reached.
        values(1) = FormatValue(value1, format1)
        values(2) = FormatValue(value2, format2)
        values(3) = FormatValue(value3, format3)
        values(4) = FormatValue(value4, format4)
        values(5) = FormatValue(value5, format5)
        values(6) = FormatValue(value6, format6)
        values(7) = FormatValue(value7, format7)
        values(8) = FormatValue(value8, format8)
        values(9) = FormatValue(value9, format9)
        values(10) = FormatValue(value10, format10)
        values(11) = FormatValue(value11, format11)
        values(12) = FormatValue(value12, format12)
        values(13) = FormatValue(value13, format13)
        values(14) = FormatValue(value14, format14)
        values(15) = FormatValue(value15, format15)
        values(16) = FormatValue(value16, format16)
        values(17) = FormatValue(value17, format17)
        values(18) = FormatValue(value18, format18)
        values(19) = FormatValue(value19, format19)
        values(20) = FormatValue(value20, format20)
        ' The whole array, including the empty slot 0, goes to AddRowValues in one call.
        AddRowValues(values, report, caption, options)
    End Sub
    ''' <summary>
    ''' Works like InvokeLateBound but takes twenty-one pairs. Adding or removing a pair means
    ''' changing the parameter list, the array bound and the fill lines together, or an index is
    ''' left unset or out of range.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal value1 As Object, ByVal format1 As Integer, ByVal value2 As Object, ByVal format2 As Integer, ByVal value3 As Object, ByVal format3 As Integer, ByVal value4 As Object, ByVal format4 As Integer, ByVal value5 As Object, ByVal format5 As Integer, ByVal value6 As Object, ByVal format6 As Integer, ByVal value7 As Object, ByVal format7 As Integer, ByVal value8 As Object, ByVal format8 As Integer, ByVal value9 As Object, ByVal format9 As Integer, ByVal value10 As Object, ByVal format10 As Integer, ByVal value11 As Object, ByVal format11 As Integer, ByVal value12 As Object, ByVal format12 As Integer, ByVal value13 As Object, ByVal format13 As Integer, ByVal value14 As Object, ByVal format14 As Integer, ByVal value15 As Object, ByVal format15 As Integer, ByVal value16 As Object, ByVal format16 As Integer, ByVal value17 As Object, ByVal format17 As Integer, ByVal value18 As Object, ByVal format18 As Integer, ByVal value19 As Object, ByVal format19 As Integer, ByVal value20 As Object, ByVal format20 As Integer, ByVal value21 As Object, ByVal format21 As Integer, ByRef report As PanelObjects.HeType, Optional ByVal caption As String = "", Optional ByVal options As Integer = 0)
        ' values(21) gives 22 elements, indices 0 through 21.
        Dim values(21) As Object
        values(0) = Nothing
        values(1) = FormatValue(value1, format1)
        values(2) = FormatValue(value2, format2)
        values(3) = FormatValue(value3, format3)
        values(4) = FormatValue(value4, format4)
        values(5) = FormatValue(value5, format5)
        values(6) = FormatValue(value6, format6)
        values(7) = FormatValue(value7, format7)
        values(8) = FormatValue(value8, format8)
        values(9) = FormatValue(value9, format9)
        values(10) = FormatValue(value10, format10)
        values(11) = FormatValue(value11, format11)
        values(12) = FormatValue(value12, format12)
        values(13) = FormatValue(value13, format13)
        values(14) = FormatValue(value14, format14)
        values(15) = FormatValue(value15, format15)
        values(16) = FormatValue(value16, format16)
        values(17) = FormatValue(value17, format17)
        values(18) = FormatValue(value18, format18)
        values(19) = FormatValue(value19, format19)
        values(20) = FormatValue(value20, format20)
        ' The extra pair fills the last index, 21, which InvokeLateBound's array does not have.
        values(21) = FormatValue(value21, format21)
        ' Gets the same caption and options forwarding as InvokeLateBound.
        AddRowValues(values, report, caption, options)
    End Sub
End Module
