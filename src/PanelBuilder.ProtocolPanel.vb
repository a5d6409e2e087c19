' Lays out a measuring-protocol panel by making a fixed sequence of calls on a PanelContext and
' storing the value each call returns in the captions array. Each value goes to the slot named by
' a ControlIndexes field. BuildPanel first fills unset index fields, then builds two panels. The
' first has header, title, check boxes, list boxes and plot buttons, then identification labels
' and two width selectors. The second repeats that layout in two columns with 3D scatter buttons
' and ends with three width selectors. The other two structures hold integer codes whose zero
' fields get fixed defaults or a passed value, and the context is shared across the whole call
' order.
Imports Pass2023.PASS
Imports Pass2023.Enums

Partial Friend Module PanelBuilder

    ' Texts of the measuring-protocol panel that BuildPanel lays out; the key names are the
    ' list keys of its width selectors.
    Private Const STR_Messmittel_Protokoll As String = "Messmittel-Protokoll"
    Private Const STR_Kalibrier_Tabelle As String = "Kalibrier-Tabelle"
    Private Const STR_Ident As String = "Ident"
    Private Const STR_Produktionsdatum As String = "Produktionsdatum"
    Private Const STR_DK_Identifikation_u_Charge As String = "DK-Identifikation u. Charge"
    ''' <summary>
    ''' Prefix of each width selector's name; the detail index number is appended, so index 12 gives
    ''' "C_Width_Kopf12".
    ''' </summary>
    Private Const STR_C_Width_Kopf As String = "C_Width_Kopf"
    ''' <summary>
    ''' Key1 is used by rows one and three, Key2 by rows two and five, and Key3 only by row four.
    ''' </summary>
    Private Const STR_C_Width_Key1 As String = "C_Width_Key1"
    Private Const STR_C_Width_Key2 As String = "C_Width_Key2"
    Private Const STR_C_Width_Key3 As String = "C_Width_Key3"

    ''' <summary>
    ''' The call order is the layout, so moving a call changes where controls appear. captions must
    ''' already hold an element at every index value used, or the assignment throws
    ''' IndexOutOfRangeException. Fields that share a value, such as several left at zero, write to
    ''' the same slot, and the later call wins.
    ''' </summary>
    Public Sub BuildPanel(title As String, footer As String, defaultWidth As Integer, indexes As ControlIndexes, ByRef captions As String(), ByRef context As PanelContext, Optional top As Integer = 150, Optional offset As Integer = 0)
        ' ControlIndexes is a structure passed ByVal, so both fill steps change only this method's
        ' copy and the caller's fields keep their zeros.
        Call indexes.ApplyDefaults()
        ' Every zero detail index becomes defaultWidth; with defaultWidth 12 and none set, all
        ' width rows are named "C_Width_Kopf12".
        Call indexes.FillUnset(defaultWidth)
        ' top defaults to 150 and is passed on unchanged to AddPanel and to every width selector.
        Call context.AddPanel(140, top, offset)
        Dim topShift As Integer = top - 150

        '
        'Kopfzeile
        captions(indexes.HeaderLabelIndex) = context.AddHeader("°" + STR_Messmittel_Protokoll)
        captions(indexes.TitleIndex) = context.AddTitle(title)
        ' The image name is built from the index of the list box created next, so PageLabelIndex 7
        ' gives "7ZS_Portrait.emf" and ties the check box to that list box's slot.
        captions(indexes.CaptionIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageLabelIndex) + "ZS_Portrait.emf")
        captions(indexes.PageLabelIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 173, context.BaseTop + 23, 47)
        captions(indexes.ClosePanelIndex) = context.BuildPlotButton()
        Call context.EndUpdate()

        ' This PushState is matched by the PopState three calls later, so the Kalibrier-Tabelle
        ' check box and the BeginUpdate run inside that pair.
        Call context.PushState(True)

        captions(indexes.ConfirmIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 1045, 166)
        Call context.BeginUpdate()

        Call context.PopState(True)
        ' Repeats the first row with the footer text in place of the title and a separate set of
        ' caption slots.
        captions(indexes.FooterIndex) = context.AddTitle(footer)
        captions(indexes.CaptionValueIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageTitleValueIndex) + "ZS_Portrait.emf")
        captions(indexes.PageTitleValueIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 173, context.BaseTop + 23, 47)
        captions(indexes.DetailHeaderIndex) = context.BuildPlotButton()
        Call context.EndUpdate()

        Call context.PushState(True)

        captions(indexes.DetailValueIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 1045, 166)
        Call context.BeginUpdate()

        Call context.PopState(True)
        captions(indexes.NoteIndex) = context.AddTitle(STR_Ident)
        captions(indexes.ToolbarIndex) = context.AddLabel(STR_Produktionsdatum)
        Call context.EndUpdate()
        ' The y position is read from BaseTop and OffsetBase at this moment, after the calls
        ' above, and placed 3 units above their sum.
        captions(indexes.ToolbarWidthIndex) = context.AddLabel(STR_DK_Identifikation_u_Charge, context.BaseTop + context.OffsetBase - 3)
        Call context.BeginUpdate()
        ' Both selectors use the same ListBox2 type; they differ only in their name suffix and
        ' list key.
        captions(indexes.RowOneIndex) = context.BuildControl(_ButtonType.ListBox2, STR_C_Width_Kopf & CStr(indexes.FirstDetailIndex), STR_C_Width_Key1, top)
        captions(indexes.RowTwoIndex) = context.BuildControl(_ButtonType.ListBox2, STR_C_Width_Kopf & CStr(indexes.SecondDetailIndex), STR_C_Width_Key2, top)

        ' The second panel is added with the same top and offset as the first.
        Call context.AddPanel(140, top, offset)

        '
        'Kopfzeile
        captions(indexes.HeaderValueIndex) = context.AddHeader("°" + STR_Messmittel_Protokoll)
        captions(indexes.TitleValueIndex) = context.AddTitle(title)
        ' The cursor is saved before the first column so RestoreCursor can return to it for the
        ' second column.
        Call context.SaveCursor()
        captions(indexes.CounterIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageLabelValueIndex) + "ZS_Portrait.emf")
        captions(indexes.PageLabelValueIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 173, context.BaseTop + 23, 47)
        ' The first column gets a line-type 3D scatter button at the default position, and the
        ' second column gets a bar-type one at BaseTop + 26.
        captions(indexes.ListHeaderIndex) = context.Build3DScatterPlotButton(ChartBuilder.PlotSubTypeKind.LineSubType)

        Call context.EndUpdate()

        Call context.PushState(True)

        ' Check boxes in the second panel pass 3045 where the first panel passes 1045.
        captions(indexes.ListItemIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 3045, 166)
        Call context.BeginUpdate()

        Call context.RestoreCursor()
        ' The second column's list box sits at 215 instead of 173, after the secondary base is set
        ' to 330.
        Call context.SetSecondaryBase(330)
        captions(indexes.CounterValueIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageTitleIndex) + "ZS_Portrait.emf")
        captions(indexes.PageTitleIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 215, context.BaseTop + 23, 47)
        captions(indexes.ListFooterIndex) = context.Build3DScatterPlotButton(context.BaseTop + 26, ChartBuilder.PlotSubTypeKind.BarSubType)

        Call context.EndUpdate()

        ' This check box is placed at BaseTop + 132 rather than the fixed 166 used in the first
        ' column.
        captions(indexes.ListCountIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 3045, context.BaseTop + 132)
        Call context.BeginUpdate()

        Call context.PopState(True)
        captions(indexes.FooterValueIndex) = context.AddTitle(footer)

        ' The footer row repeats the save, restore and secondary-base steps with its own caption
        ' slots.
        Call context.SaveCursor()
        captions(indexes.CaptionSuffixIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageNoteIndex) + "ZS_Portrait.emf")
        captions(indexes.PageNoteIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 173, context.BaseTop + 23, 47)
        captions(indexes.DetailNoteIndex) = context.Build3DScatterPlotButton(ChartBuilder.PlotSubTypeKind.LineSubType)

        Call context.EndUpdate()

        Call context.PushState(True)

        captions(indexes.DetailNoteValueIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 3045, 166)
        Call context.BeginUpdate()

        Call context.RestoreCursor()

        Call context.SetSecondaryBase(330)
        captions(indexes.CaptionSuffixValueIndex) = context.AddCheckBox("°" + STR_Messmittel_Protokoll, 1, 1033, CStr(indexes.PageNoteValueIndex) + "ZS_Portrait.emf")
        captions(indexes.PageNoteValueIndex) = context.BuildControl(_ButtonType.ListBox2, "Kopf", "_1Z0", 215, context.BaseTop + 23, 47)
        captions(indexes.DetailFooterIndex) = context.Build3DScatterPlotButton(context.BaseTop + 26, ChartBuilder.PlotSubTypeKind.BarSubType)

        Call context.EndUpdate()

        captions(indexes.DetailFooterValueIndex) = context.AddCheckBox(STR_Kalibrier_Tabelle, 0, 3045, context.BaseTop + 132)
        Call context.BeginUpdate()

        Call context.PopState(True)
        captions(indexes.NoteValueIndex) = context.AddTitle(STR_Ident)
        captions(indexes.ActionIndex) = context.AddLabel(STR_Produktionsdatum)
        Call context.EndUpdate()

        captions(indexes.ActionValueIndex) = context.AddLabel(STR_DK_Identifikation_u_Charge, context.BaseTop + context.OffsetBase - 3)
        Call context.BeginUpdate()

        ' Three selectors close the panel, with keys in the order Key1, Key3, Key2; each takes its
        ' name suffix from a different detail index.
        captions(indexes.RowThreeIndex) = context.BuildControl(_ButtonType.ListBox2, STR_C_Width_Kopf & CStr(indexes.ThirdDetailIndex), STR_C_Width_Key1, top)
        captions(indexes.RowFourIndex) = context.BuildControl(_ButtonType.ListBox2, STR_C_Width_Kopf & CStr(indexes.FourthDetailIndex), STR_C_Width_Key3, top)
        captions(indexes.RowFiveIndex) = context.BuildControl(_ButtonType.ListBox2, STR_C_Width_Kopf & CStr(indexes.FifthDetailIndex), STR_C_Width_Key2, top)

        Call context.PopState(True)
    End Sub

    ''' <summary>
    ''' Eight codes in which zero means unset, so a code cannot deliberately be left at 0.
    ''' </summary>
    Public Structure PassFieldIndexes
        Dim FirstCode As Integer
        Dim SecondCode As Integer
        Dim ThirdCode As Integer
        Dim FourthCode As Integer
        Dim FifthCode As Integer
        Dim SixthCode As Integer
        Dim SeventhCode As Integer
        Dim EighthCode As Integer

        ''' <summary>
        ''' Defaults run 102 to 109 in field order, so FirstCode 0 becomes 102 and a SecondCode of 5
        ''' stays 5. A second call changes nothing because no default is zero.
        ''' </summary>
        Public Sub ApplyDefaults()
            If FirstCode = 0 Then FirstCode = 102
            If SecondCode = 0 Then SecondCode = 103
            If ThirdCode = 0 Then ThirdCode = 104
            If FourthCode = 0 Then FourthCode = 105
            If FifthCode = 0 Then FifthCode = 106
            If SixthCode = 0 Then SixthCode = 107
            If SeventhCode = 0 Then SeventhCode = 108
            If EighthCode = 0 Then EighthCode = 109
        End Sub
    End Structure

    ''' <summary>
    ''' Thirty-two caption ids in which zero means unset. FillUnset fills ids 01 to 05 from a passed
    ''' value, and ApplyDefaults fills ids 06 to 32 from fixed numbers.
    ''' </summary>
    Public Structure PassSectionWriter
        Dim CaptionId01 As Integer
        Dim CaptionId02 As Integer
        Dim CaptionId03 As Integer
        Dim CaptionId04 As Integer
        Dim CaptionId05 As Integer
        Dim CaptionId06 As Integer
        Dim CaptionId07 As Integer
        Dim CaptionId08 As Integer
        Dim CaptionId09 As Integer
        Dim CaptionId10 As Integer
        Dim CaptionId11 As Integer
        Dim CaptionId12 As Integer
        Dim CaptionId13 As Integer
        Dim CaptionId14 As Integer
        Dim CaptionId15 As Integer
        Dim CaptionId16 As Integer
        Dim CaptionId17 As Integer
        Dim CaptionId18 As Integer
        Dim CaptionId19 As Integer
        Dim CaptionId20 As Integer
        Dim CaptionId21 As Integer
        Dim CaptionId22 As Integer
        Dim CaptionId23 As Integer
        Dim CaptionId24 As Integer
        Dim CaptionId25 As Integer
        Dim CaptionId26 As Integer
        Dim CaptionId27 As Integer
        Dim CaptionId28 As Integer
        Dim CaptionId29 As Integer
        Dim CaptionId30 As Integer
        Dim CaptionId31 As Integer
        Dim CaptionId32 As Integer

        ''' <summary>
        ''' Only ids 01 to 05 are touched. With col 40, every one of them still at zero becomes 40
        ''' and the rest stay as they are.
        ''' </summary>
        Public Sub FillUnset(col As Integer)
            If CaptionId01 = 0 Then CaptionId01 = col
            If CaptionId02 = 0 Then CaptionId02 = col
            If CaptionId03 = 0 Then CaptionId03 = col
            If CaptionId04 = 0 Then CaptionId04 = col
            If CaptionId05 = 0 Then CaptionId05 = col
        End Sub

        ''' <summary>
        ''' Each assignment is independent, so setting id 32 before id 31 has no effect. Nonzero ids
        ''' keep their value, and no default is zero, so repeating the call changes nothing.
        ''' </summary>
        Public Sub ApplyDefaults()
            If CaptionId06 = 0 Then CaptionId06 = 80
            If CaptionId07 = 0 Then CaptionId07 = 81
            If CaptionId08 = 0 Then CaptionId08 = 82
            If CaptionId09 = 0 Then CaptionId09 = 83

            If CaptionId10 = 0 Then CaptionId10 = 15

            If CaptionId11 = 0 Then CaptionId11 = 27

            If CaptionId12 = 0 Then CaptionId12 = 60
            If CaptionId13 = 0 Then CaptionId13 = 61
            If CaptionId14 = 0 Then CaptionId14 = 12

            If CaptionId15 = 0 Then CaptionId15 = 50
            If CaptionId16 = 0 Then CaptionId16 = 51

            If CaptionId17 = 0 Then CaptionId17 = 70
            If CaptionId18 = 0 Then CaptionId18 = 71
            If CaptionId19 = 0 Then CaptionId19 = 72

            If CaptionId20 = 0 Then CaptionId20 = 23
            If CaptionId21 = 0 Then CaptionId21 = 24

            If CaptionId22 = 0 Then CaptionId22 = 62
            If CaptionId23 = 0 Then CaptionId23 = 63

            If CaptionId24 = 0 Then CaptionId24 = 64
            If CaptionId25 = 0 Then CaptionId25 = 17

            If CaptionId26 = 0 Then CaptionId26 = 25
            If CaptionId27 = 0 Then CaptionId27 = 52
            If CaptionId28 = 0 Then CaptionId28 = 53
            If CaptionId29 = 0 Then CaptionId29 = 54
            If CaptionId30 = 0 Then CaptionId30 = 55
            If CaptionId32 = 0 Then CaptionId32 = 100
            If CaptionId31 = 0 Then CaptionId31 = 101
        End Sub

        ''' <summary>
        ''' Code0 to Code6 take the values 0 to 6, and Header shares the value 4 with Code4, so the
        ''' two compare equal and converting 4 to text may give either name.
        ''' </summary>
        Enum PassSectionKind
            Code0
            Code1
            Code2
            Code3
            Code4
            Code5
            Code6
            ''' <summary>The section kind no layout names by number: title and check box of kind 4.</summary>
            Header = Code4
        End Enum
    End Structure

    Partial Public Structure ControlIndexes
        ''' <summary>
        ''' The five detail indexes are the only fields FillUnset fills, and they supply the number
        ''' appended to each width selector's name. The remaining fields name slots in the captions
        ''' array.
        ''' </summary>
        Dim FirstDetailIndex As Integer
        Dim SecondDetailIndex As Integer
        Dim ThirdDetailIndex As Integer
        Dim FourthDetailIndex As Integer
        Dim FifthDetailIndex As Integer
        Dim HeaderLabelIndex As Integer
        Dim HeaderValueIndex As Integer
        Dim TitleIndex As Integer
        Dim TitleValueIndex As Integer
        Dim SubtitleIndex As Integer
        Dim SubtitleValueIndex As Integer
        Dim FooterIndex As Integer
        Dim FooterValueIndex As Integer
        Dim NoteIndex As Integer
        Dim NoteValueIndex As Integer
        Dim ToolbarIndex As Integer
        Dim ActionIndex As Integer
        Dim ToolbarWidthIndex As Integer
        Dim ActionValueIndex As Integer
        Dim CaptionIndex As Integer
        Dim CounterIndex As Integer
        Dim CounterValueIndex As Integer
        Dim CaptionValueIndex As Integer
        Dim CaptionSuffixIndex As Integer
        Dim CaptionSuffixValueIndex As Integer
        Dim PageLabelIndex As Integer
        Dim PageLabelValueIndex As Integer
        Dim PageTitleIndex As Integer
        Dim PageTitleValueIndex As Integer
        Dim PageNoteIndex As Integer
        Dim PageNoteValueIndex As Integer
        Dim RowOneIndex As Integer
        Dim RowTwoIndex As Integer
        Dim RowThreeIndex As Integer
        Dim RowFourIndex As Integer
        Dim RowFiveIndex As Integer
        Dim ClosePanelIndex As Integer
        Dim ConfirmIndex As Integer
        Dim ListHeaderIndex As Integer
        Dim ListItemIndex As Integer
        Dim ListFooterIndex As Integer
        Dim ListCountIndex As Integer
        Dim DetailHeaderIndex As Integer
        Dim DetailValueIndex As Integer
        Dim DetailNoteIndex As Integer
        Dim DetailNoteValueIndex As Integer
        Dim DetailFooterIndex As Integer
        Dim DetailFooterValueIndex As Integer

        ''' <summary>
        ''' Zero marks a detail index as unset, so all unset ones receive the same col value and
        ''' their selectors share one name suffix.
        ''' </summary>
        Public Sub FillUnset(col As Integer)
            If FirstDetailIndex = 0 Then FirstDetailIndex = col
            If SecondDetailIndex = 0 Then SecondDetailIndex = col
            If ThirdDetailIndex = 0 Then ThirdDetailIndex = col
            If FourthDetailIndex = 0 Then FourthDetailIndex = col
            If FifthDetailIndex = 0 Then FifthDetailIndex = col
        End Sub
    End Structure

End Module
