' Packs between nine and fourteen value/style argument pairs into two parallel arrays and passes
' them, with the line type, to WriteFieldLine. Each field count has two overloads that differ only
' in whether styles arrive as ReportTypes.TextStyle or as Int32, and the compiler picks one from
' the static types of the style arguments at the call site. Every overload runs the same three
' steps: fill the values, fill the styles, then make a single call. Element k of both arrays
' therefore describes the same field. Nothing is checked or converted here, and arguments go into
' their slots as given.
Partial Module ArgumentBridge

    ''' <summary>
    ''' Nine-pair overload with TextStyle styles. Arguments alternate value1, style1, value2, style2
    ''' and end with lineType. A style passed by mistake in a value position still compiles, because
    ''' every value parameter is Object, so call sites must keep the pairs in order.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' values(9) declares an upper bound of 9, which gives ten slots, 0 through 9. Only 1 to 9
        ' are filled, so slot 0 stays Nothing and UBound(values) equals the field count, nine. A
        ' Nothing passed as a value is stored in its slot like any other value.
        Dim values(9) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9
        ' The style array uses the same bound as the value array, so the two have equal lengths.
        ' Slot 0 keeps the default value of ReportTypes.TextStyle.
        Dim styles(9) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9
        ' lineType is forwarded unchanged. This overload only repacks its arguments and does
        ' nothing before or after the call.
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 twin of the nine-pair overload. The compiler picks it when the style arguments are
    ''' Int32 expressions, such as integer literals.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, lineType As PanelObjects.HeType)
        ' Same layout as the TextStyle version: ten slots, with fields in 1 to 9 and slot 0 left
        ' Nothing.
        Dim values(9) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9
        ' Slot 0 holds zero, the Int32 default. The caller's numbers in slots 1 to 9 pass through
        ' unchecked, so any Int32 value reaches WriteFieldLine.
        Dim styles(9) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9
        ' Same call as the TextStyle overload, except that the styles argument is an Int32 array.
        WriteFieldLine(values, styles, lineType)
    End Sub

    ''' <summary>
    ''' Ten-pair TextStyle overload. It differs from the nine-pair one only by the extra
    ''' value10/style10 pair placed before lineType, and by the bound of 10 in both arrays.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, value10 As Object, style10 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' Eleven slots, 0 through 10. values(10) is the last filled slot, and UBound(values) is
        ' 10.
        Dim values(10) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10
        ' This line must stay in step with the values line. If one bound were raised without the
        ' other, the arrays would differ in length and some index k would exist in only one of
        ' them.
        Dim styles(10) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10
        ' Both arrays reach WriteFieldLine with upper bound 10.
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 ten-pair overload, matching the TextStyle version above pair for pair.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, value10 As Object, style10 As Int32, lineType As PanelObjects.HeType)
        ' Fields fill slots 1 to 10, and slot 0 stays Nothing.
        Dim values(10) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10
        ' Slot 0 is zero and slots 1 to 10 carry the caller's Int32 styles.
        Dim styles(10) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10
        WriteFieldLine(values, styles, lineType)
    End Sub

    ''' <summary>
    ''' Eleven-pair TextStyle overload. As in every overload here, lineType comes after the last
    ''' pair, so it is always the final argument.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, value10 As Object, style10 As ReportTypes.TextStyle, value11 As Object, style11 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' values(11) gives twelve slots. Slots 1 to 11 hold the fields in call order, so value11
        ' ends up at the top index.
        Dim values(11) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11
        ' Style k is stored at the same index as value k, which keeps each style tied to its
        ' value.
        Dim styles(11) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 eleven-pair overload. It is chosen over the TextStyle one only by the types of the
    ''' style arguments, since both take the same count.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, value10 As Object, style10 As Int32, value11 As Object, style11 As Int32, lineType As PanelObjects.HeType)
        Dim values(11) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11
        ' Slot 0 is zero, and styles(11) is the last caller-supplied style.
        Dim styles(11) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11
        WriteFieldLine(values, styles, lineType)
    End Sub

    ''' <summary>
    ''' Twelve-pair TextStyle overload, built the same way with bound 12.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, value10 As Object, style10 As ReportTypes.TextStyle, value11 As Object, style11 As ReportTypes.TextStyle, value12 As Object, style12 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' Thirteen slots. For example, value12 lands in values(12), and UBound(values) is 12.
        Dim values(12) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12
        ' Bound 12 matches the values array, so both arrays have thirteen elements.
        Dim styles(12) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 twelve-pair overload.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, value10 As Object, style10 As Int32, value11 As Object, style11 As Int32, value12 As Object, style12 As Int32, lineType As PanelObjects.HeType)
        Dim values(12) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12
        ' Twelve caller styles fill slots 1 to 12 unchanged, and slot 0 stays zero.
        Dim styles(12) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12
        WriteFieldLine(values, styles, lineType)
    End Sub

    ''' <summary>
    ''' Thirteen-pair TextStyle overload. Its parameter list grows by one value/style pair over the
    ''' twelve-pair version.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, value10 As Object, style10 As ReportTypes.TextStyle, value11 As Object, style11 As ReportTypes.TextStyle, value12 As Object, style12 As ReportTypes.TextStyle, value13 As Object, style13 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' values(13) has fourteen slots. Slot 0 is unused and slots 1 to 13 hold the fields.
        Dim values(13) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12 : values(13) = value13
        ' Slot 0 keeps the TextStyle default, and style13 lands at index 13 beside value13.
        Dim styles(13) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12 : styles(13) = style13
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 thirteen-pair overload.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, value10 As Object, style10 As Int32, value11 As Object, style11 As Int32, value12 As Object, style12 As Int32, value13 As Object, style13 As Int32, lineType As PanelObjects.HeType)
        Dim values(13) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12 : values(13) = value13
        ' styles(13) is the last filled slot. Slot 0 is zero.
        Dim styles(13) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12 : styles(13) = style13
        WriteFieldLine(values, styles, lineType)
    End Sub

    ''' <summary>
    ''' Fourteen-pair TextStyle overload, the largest count here. A call with fifteen pairs matches
    ''' no overload in this module and does not compile.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As ReportTypes.TextStyle, value2 As Object, style2 As ReportTypes.TextStyle, value3 As Object, style3 As ReportTypes.TextStyle, value4 As Object, style4 As ReportTypes.TextStyle, value5 As Object, style5 As ReportTypes.TextStyle, value6 As Object, style6 As ReportTypes.TextStyle, value7 As Object, style7 As ReportTypes.TextStyle, value8 As Object, style8 As ReportTypes.TextStyle, value9 As Object, style9 As ReportTypes.TextStyle, value10 As Object, style10 As ReportTypes.TextStyle, value11 As Object, style11 As ReportTypes.TextStyle, value12 As Object, style12 As ReportTypes.TextStyle, value13 As Object, style13 As ReportTypes.TextStyle, value14 As Object, style14 As ReportTypes.TextStyle, lineType As PanelObjects.HeType)
        ' values(14) has fifteen slots, so Length is 15 while UBound is 14, the field count. The
        ' two differ by one because slot 0 is never filled.
        Dim values(14) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12 : values(13) = value13 : values(14) = value14
        ' The fourteen styles fill slots 1 to 14, with slot 0 left at the TextStyle default.
        Dim styles(14) As ReportTypes.TextStyle : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12 : styles(13) = style13 : styles(14) = style14
        ' The call is identical to the smaller overloads; only the array lengths differ.
        WriteFieldLine(values, styles, lineType)
    End Sub
    ''' <summary>
    ''' Int32 fourteen-pair overload, the last overload in the module. Adding a larger count would
    ''' need both a TextStyle and an Int32 version with matching bounds.
    ''' </summary>
    Public Sub InvokeLateMember(value1 As Object, style1 As Int32, value2 As Object, style2 As Int32, value3 As Object, style3 As Int32, value4 As Object, style4 As Int32, value5 As Object, style5 As Int32, value6 As Object, style6 As Int32, value7 As Object, style7 As Int32, value8 As Object, style8 As Int32, value9 As Object, style9 As Int32, value10 As Object, style10 As Int32, value11 As Object, style11 As Int32, value12 As Object, style12 As Int32, value13 As Object, style13 As Int32, value14 As Object, style14 As Int32, lineType As PanelObjects.HeType)
        ' Fifteen slots. Fields occupy 1 to 14 and slot 0 stays Nothing.
        Dim values(14) As Object : values(1) = value1 : values(2) = value2 : values(3) = value3 : values(4) = value4 : values(5) = value5 : values(6) = value6 : values(7) = value7 : values(8) = value8 : values(9) = value9 : values(10) = value10 : values(11) = value11 : values(12) = value12 : values(13) = value13 : values(14) = value14
        ' Slot 0 is zero and slots 1 to 14 carry the caller's Int32 styles unchecked.
        Dim styles(14) As Int32 : styles(1) = style1 : styles(2) = style2 : styles(3) = style3 : styles(4) = style4 : styles(5) = style5 : styles(6) = style6 : styles(7) = style7 : styles(8) = style8 : styles(9) = style9 : styles(10) = style10 : styles(11) = style11 : styles(12) = style12 : styles(13) = style13 : styles(14) = style14
        ' Both fifteen-slot arrays and lineType go to WriteFieldLine, and the sub returns right
        ' after that call.
        WriteFieldLine(values, styles, lineType)
    End Sub

End Module
