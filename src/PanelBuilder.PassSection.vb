' Builds one pass section of a panel by writing control strings into a shared array, with each
' slot chosen by one of the writer's caption indexes. FillPassSection first has the writer settle
' its indexes, then opens a panel and adds a kind-specific title and check box. It then lays out
' two groups, each a column of check boxes, list boxes and plot buttons beside a frame of labels
' and list boxes. The layout relies on calls to the shared PanelContext made in a fixed order:
' SaveCursor with RestoreCursor, EndUpdate with BeginUpdate, and PushState with PopState.
' PrintPage forwards its arguments to BuildPanel along with a newly declared ControlIndexes.
Imports Pass2023.Enums

Partial Module PanelBuilder
    ''' <summary>
    ''' Each slot of controls is chosen by a writer CaptionId property, so writer must be fully set
    ''' before any control is stored.
    ''' </summary>
    Private Sub FillPassSection(ByVal startIndex As Integer, ByVal writer As PassSectionWriter, ByRef controls() As String, ByRef context As PanelContext, ByVal width As Integer, ByVal kind As PassSectionWriter.PassSectionKind)
        ' Defaults and unset indexes are settled first because every later store reads a writer
        ' index.
        writer.ApplyDefaults()
        writer.FillUnset(startIndex)
        ' Code0 opens the panel with two arguments, and every other kind passes an extra -2.
        If kind = PassSectionWriter.PassSectionKind.Code0 Then
            context.AddPanel(140, width)
        Else
            context.AddPanel(140, width, -2)
        End If
        ' Code1, Code3 and Code4 share one title string, as do Code2 and Code5, and differ only in
        ' check box caption and number; Code0, and any unlisted kind, adds nothing here.
        Select Case kind
            Case PassSectionWriter.PassSectionKind.Code6
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(312429))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(312466), 0, 5296)
            Case PassSectionWriter.PassSectionKind.Code1
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(301357))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(312644), 0, 3059)
            Case PassSectionWriter.PassSectionKind.Code3
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(301357))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(312794), 0, 3062)
            Case PassSectionWriter.PassSectionKind.Code4
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(301357))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(312944), 0, 3063)
            Case PassSectionWriter.PassSectionKind.Code2
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(313088))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(313101), 0, 3049)
            Case PassSectionWriter.PassSectionKind.Code5
                controls(writer.CaptionId32) = context.AddTitle(StringTable.GetResourceString(313088))
                controls(writer.CaptionId31) = context.AddCheckBox(StringTable.GetResourceString(313235), 0, 3548)
            Case PassSectionWriter.PassSectionKind.Code0
        End Select
        Dim extraWidth As Integer
        ' For the default width 150 this is 0, giving a secondary base of 310 and a frame argument
        ' of 300; for width 190 it is 40, giving 290 and 340.
        extraWidth = width - 150
        controls(writer.CaptionId06) = context.AddTitle(StringTable.GetResourceString(313344))
        ' Saved so the frame below can restart from this position after the check box column is
        ' placed.
        context.SaveCursor()
        ' The last argument joins the list box's caption index with a resource string; it can be
        ' read before that slot is filled because the index comes from writer, not controls.
        controls(writer.CaptionId14) = context.AddCheckBox(StringTable.GetResourceString(313361), 1, 1033, writer.CaptionId17 & StringTable.GetResourceString(312094))
        controls(writer.CaptionId17) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313380), StringTable.GetResourceString(313403), 173, context.BaseTop + 23, 47)
        controls(writer.CaptionId25) = context.BuildPlotButton()
        ' Updates are ended while state is pushed and the next check box is added, then resumed;
        ' the state is popped only after the frame's list boxes.
        context.EndUpdate()
        context.PushState(True)
        controls(writer.CaptionId26) = context.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
        context.BeginUpdate()
        context.RestoreCursor()
        ' The / operator yields a Double, so for an odd extraWidth such as 1, 309.5 goes to CInt,
        ' which rounds half to even and gives 310.
        context.SetSecondaryBase(CInt(310 - extraWidth / 2))
        controls(writer.CaptionId07) = context.AddFrame(StringTable.GetResourceString(313433), MathHelper.LimitValue(300 + extraWidth, 340))
        controls(writer.CaptionId10) = context.AddLabel(StringTable.GetResourceString(313486))
        context.EndUpdate()
        ' Placed with updates ended, three units above BaseTop plus OffsetBase.
        controls(writer.CaptionId11) = context.AddLabel(StringTable.GetResourceString(313523), context.BaseTop + context.OffsetBase - 3)
        context.BeginUpdate()
        controls(writer.CaptionId20) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313566) & writer.CaptionId01, StringTable.GetResourceString(313581), width)
        controls(writer.CaptionId21) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313622) & writer.CaptionId02, StringTable.GetResourceString(313637), width)
        context.PopState(True)
        ' The second group repeats the first layout with two check box rows, one paired with a
        ' line and one with a bar 3D scatter plot button, and a frame holding three list boxes.
        controls(writer.CaptionId08) = context.AddTitle(StringTable.GetResourceString(313652))
        context.SaveCursor()
        controls(writer.CaptionId15) = context.AddCheckBox(StringTable.GetResourceString(313669), 1, 1033, writer.CaptionId18 & StringTable.GetResourceString(312094))
        controls(writer.CaptionId18) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313692), StringTable.GetResourceString(313403), 173, context.BaseTop + 23, 47)
        controls(writer.CaptionId27) = context.Build3DScatterPlotButton(ChartBuilder.PlotSubTypeKind.LineSubType)
        context.EndUpdate()
        controls(writer.CaptionId28) = context.AddCheckBox(StringTable.GetResourceString(313715), 0, 3045, 166)
        context.BeginUpdate()
        controls(writer.CaptionId16) = context.AddCheckBox(StringTable.GetResourceString(313748), 1, 1033, writer.CaptionId19 & StringTable.GetResourceString(312094))
        controls(writer.CaptionId19) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313795), StringTable.GetResourceString(313403), 215, context.BaseTop + 23, 47)
        controls(writer.CaptionId29) = context.Build3DScatterPlotButton(ChartBuilder.PlotSubTypeKind.BarSubType)
        context.EndUpdate()
        context.PushState(True)
        controls(writer.CaptionId30) = context.AddCheckBox(StringTable.GetResourceString(313715), 0, 3045, 166)
        context.BeginUpdate()
        context.RestoreCursor()
        ' Uses the same base and frame size as the first group's frame.
        context.SetSecondaryBase(CInt(310 - extraWidth / 2))
        controls(writer.CaptionId09) = context.AddFrame(StringTable.GetResourceString(313433), MathHelper.LimitValue(300 + extraWidth, 340))
        controls(writer.CaptionId12) = context.AddLabel(StringTable.GetResourceString(313486))
        context.EndUpdate()
        controls(writer.CaptionId13) = context.AddLabel(StringTable.GetResourceString(313523), context.BaseTop + context.OffsetBase - 3)
        context.BeginUpdate()
        controls(writer.CaptionId22) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313818) & writer.CaptionId03, StringTable.GetResourceString(313581), width)
        controls(writer.CaptionId23) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313833) & writer.CaptionId04, StringTable.GetResourceString(313848), width)
        controls(writer.CaptionId24) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(313879) & writer.CaptionId05, StringTable.GetResourceString(313637), width)
        context.PopState(True)
    End Sub
    Public Sub PrintPage(ByVal headerText As String, ByVal footerText As String, ByVal sectionId As Integer, ByRef controls() As String, ByRef context As PanelContext, Optional ByVal width As Integer = 150, Optional ByVal offset As Integer = 0)
        ' Width defaults to 150, the same value FillPassSection treats as its base width.
        Dim indexes As ControlIndexes
        BuildPanel(headerText, footerText, sectionId, indexes, controls, context, width, offset)
    End Sub
End Module
