Imports GroupSequential.PlotStructures

Partial Module ArrowRenderer


    ''' <summary>
    ''' Show the ShapeFrm form for the user to edit the shape symbol and its border - no text changes are made
    ''' </summary>
    ''' <param name="callingButton"></param>
    ''' <param name="shape"></param>
    ''' <param name="caption">caption of the form</param>
    ''' <param name="tabMode"></param>
    ''' <remarks></remarks>
    Public Sub EditShape(ByRef callingButton As System.Windows.Forms.Button, ByRef shape As ShapeStructure, ByVal caption As String, ByVal tabMode As Integer)
        Dim original As ShapeStructure
        ' Snapshot of the incoming shape, restored on cancel. The form only ever works on a second
        ' copy, so the caller's shape is replaced only after the dialog closes.
        original = DataFileUtils.DeepClone(shape)
        AppHost.AxisDialogs.ShapeFrm().Text = caption
        AppHost.AxisDialogs.ShapeFrm().Symbol.Shape = DataFileUtils.DeepClone(shape)
        AppHost.AxisDialogs.ShapeFrm().IncludeTab = tabMode
        ' The preview symbol gets fixed display settings: default radius, 100 percent size and a
        ' black solid fill. Only Symbol.Shape is copied back, so these settings never reach the
        ' caller.
        With AppHost.AxisDialogs.ShapeFrm()
            .Symbol.Radius = Globals.DefaultRadius
            .Symbol.PcntSize = 100
            .Symbol.Fill.Initialized = False
            SetSolidBrush(.Symbol.Fill, Color.Black)
        End With
        ' The outcome is taken from UserCancelled, not from the returned DialogResult.
        Dim result As DialogResult = AppHost.AxisDialogs.ShapeFrm().ShowDialog()
        If Not AppHost.AxisDialogs.ShapeFrm().UserCancelled Then
            ' The result is cloned out before Dispose below, so the caller never holds the form's
            ' own object.
            shape = DataFileUtils.DeepClone(AppHost.AxisDialogs.ShapeFrm().Symbol.Shape)
        Else
            shape = DataFileUtils.DeepClone(original)
        End If
        ' Dispose must stay after the copy-back; reading Symbol.Shape after it would depend on a
        ' disposed form.
        AppHost.AxisDialogs.ShapeFrm().Dispose()
    End Sub

    ''' <summary>
    ''' Show the TextLayoutFrm form for the user to edit the text, text formats and text layout
    ''' </summary>
    ''' <param name="lineOrGroup">line number, or group number if entireGroup is true</param>
    ''' <param name="groupIndex"></param>
    ''' <param name="caption"></param>
    ''' <param name="lineData"></param>
    ''' <param name="tabMode"></param>
    ''' <param name="entireGroup">if true - the entire group changes, not specific lines</param>
    ''' <remarks>set initial values when calling the form:
    '''           IncludeTab = 0 - only line, =any other value to include tab
    '''           ChangeEntireGroup = false - change single line , =true - change entire group
    '''           LineNumber = line number to change - if ChangeEntireGroup=false
    '''           GroupNumber = GroupNumber to change - if ChangeEntireGroup=true</remarks>
    Public Sub EditTextLayout(ByVal lineOrGroup As Integer, ByVal groupIndex As Integer, ByVal caption As String, ByRef lineData As TextLineStructure, ByVal tabMode As Integer, Optional ByVal entireGroup As Boolean = False)
        Dim original As TextLineStructure
        original = DataFileUtils.DeepClone(lineData)
        With AppHost.AxisDialogs.TextLayoutFrm()
            .IncludeTab = tabMode
            .CallingGroup = groupIndex
            .TextLine = DataFileUtils.DeepClone(lineData)
            .CaptionText = caption
            .ChangeEntireGroup = entireGroup
            ' Only one of GroupNumber or LineNumber is set, chosen by entireGroup; the other keeps
            ' whatever value the form already holds.
            If entireGroup Then
                .GroupNumber = lineOrGroup
            Else
                .LineNumber = lineOrGroup
            End If
            Dim result As DialogResult = .ShowDialog()
            If Not .UserCancelled Then
                lineData = DataFileUtils.DeepClone(.TextLine)
            Else
                lineData = DataFileUtils.DeepClone(original)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Show the TextFormatFrm form for the user to edit the format line - no text commands are changed
    ''' </summary>
    ''' <param name="callingButton"></param>
    ''' <param name="formatText"></param>
    ''' <param name="caption"></param>
    ''' <param name="excludeTab">set to true if tab is NOT to be included</param>
    ''' <remarks></remarks>
    Public Sub EditTextValue(ByRef callingButton As System.Windows.Forms.Button, ByRef formatText As String, ByVal caption As String, Optional ByVal excludeTab As Boolean = False)
        Dim original, parsed As TextLineStructure
        ' The text is parsed into a structure for editing and turned back into text only on
        ' confirm. On cancel formatText keeps its incoming value.
        PlotSerializer.ParseTextLine(formatText, parsed)
        original = DataFileUtils.DeepClone(parsed)
        With AppHost.AxisDialogs.TextFormatFrm()
            .FormatMode = 1
            .CaptionText = caption
            .TextLine = DataFileUtils.DeepClone(parsed)
            ' IncludeTab is always 0 here; the caller's tab choice goes through ExcludeTab
            ' instead.
            .IncludeTab = 0
            .ExcludeTab = excludeTab
            Dim result As DialogResult = .ShowDialog()
            ' This form reports cancel through Cancelled rather than UserCancelled.
            If Not .Cancelled Then
                formatText = PlotSerializer.FormatTextLine(.TextLine)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Show the TextFormatFrm form for the user to edit the format line - no text commands are changed
    ''' </summary>
    ''' <param name="callingButton"></param>
    ''' <param name="lineData"></param>
    ''' <param name="caption"></param>
    ''' <param name="tabMode"></param>
    ''' <remarks></remarks>
    Public Sub EditTextLine(ByRef callingButton As System.Windows.Forms.Button, ByRef lineData As TextLineStructure, ByVal caption As String, ByVal tabMode As Integer)
        Dim original As TextLineStructure
        original = DataFileUtils.DeepClone(lineData)
        With AppHost.AxisDialogs.TextFormatFrm()
            .FormatMode = 0
            .CaptionText = caption
            .TextLine = DataFileUtils.DeepClone(lineData)
            .IncludeTab = tabMode
            Dim result As DialogResult = .ShowDialog()
            If Not .Cancelled Then
                lineData = DataFileUtils.DeepClone(.TextLine)
            Else
                lineData = DataFileUtils.DeepClone(original)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Show the TickmarksFrm form to edit the horiz/vert tickmarks
    ''' </summary>
    ''' <param name="groupIndex">Calling Group</param>
    ''' <remarks></remarks>
    Public Sub EditTickmarks(ByVal groupIndex As Integer, ByRef callingButton As System.Windows.Forms.Button, _
                             ByVal groups As LineGroupsStructure, _
                             ByRef tickData As TickmarkStructure, ByRef titleSuffix As String, ByVal axis As Integer, ByVal tabMode As Integer, Optional ByVal entireGroup As Boolean = False)
        Dim original As TickmarkStructure
        original = DataFileUtils.DeepClone(tickData)
        With AppHost.AxisDialogs.TickmarksFrm()
            ' The title is resource string 260335 followed by titleSuffix; titleSuffix is ByRef
            ' but only read.
            .TitleText = StringTable.GetResourceString(260335) & titleSuffix
            .CallingGroup = groupIndex
            ' The form gets only a copy of groups, and its LineGroups are never returned; only
            ' Tickmarks flow back.
            .LineGroups = DataFileUtils.DeepClone(groups)
            .Tickmarks = DataFileUtils.DeepClone(tickData)
            .AxisIndex = axis
            .IncludeTab = tabMode
            .ChangeEntireGroup = entireGroup
            Dim result As DialogResult = .ShowDialog()
            If Not .UserCancelled Then
                tickData = DataFileUtils.DeepClone(.Tickmarks)
            Else
                tickData = DataFileUtils.DeepClone(original)
            End If
            .Dispose()
        End With
    End Sub

End Module
