' Each routine edits a value passed ByRef by showing a modal editor form on a deep copy of it.
' Before the form opens, the routine snapshots the original value. On accept it writes back a
' clone of the form's result, and on cancel it writes back a clone of the snapshot. The caption is
' a resource string followed by the caller's title. The color and fill routines also repaint the
' target button, and the color routines record the accepted color through
' NumberParser.RememberColor.
Imports SplitButtonControls
Imports Pass2023

Partial Module ArrowRenderer
    ''' <summary>
    ''' The caller's border is reassigned on both paths, so even after a cancel it holds a fresh
    ''' clone equal to its input rather than its own earlier instance.
    ''' </summary>
    Public Sub EditBorderBoxPlot(ByVal title As String, ByVal targetButton As Button, ByRef border As PlotStructures.BorderBoxPlotType, ByVal formTag As Integer)
        Dim original As PlotStructures.BorderBoxPlotType = DataFileUtils.DeepClone(border)
        ' The form gets its own clone, so edits made in the dialog reach the caller only if the
        ' dialog is accepted.
        Dim frm As BorderBoxFrm = My.Forms.BorderBoxFrm : frm.CCaption = StringTable.GetResourceString(260335) & title : frm.Private_Border = DataFileUtils.DeepClone(border) : frm.cPrivate_FormTag = formTag : frm.ShowDialog()
        If Not frm.Cancelled Then
            border = DataFileUtils.DeepClone(frm.Private_Border)
        Else
            border = DataFileUtils.DeepClone(original)
        End If
        ' Disposing the My.Forms default instance means the next access to My.Forms.BorderBoxFrm
        ' creates a new form, so state from one call never carries over into the next.
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' This follows the same snapshot, clone, show and write-back order as EditBorderBoxPlot, using
    ''' the dot-plot border type and form.
    ''' </summary>
    Public Sub EditBorderDotPlot(ByVal title As String, ByVal targetButton As Button, ByRef border As PlotStructures.BorderDotPlotType, ByVal formTag As Integer)
        Dim original As PlotStructures.BorderDotPlotType = DataFileUtils.DeepClone(border) : Dim frm As BorderDotFrm = My.Forms.BorderDotFrm : frm.CCaption = StringTable.GetResourceString(260335) & title : frm.Private_Border = DataFileUtils.DeepClone(border) : frm.cPrivate_FormTag = formTag : frm.ShowDialog()
        If Not frm.Cancelled Then
            border = DataFileUtils.DeepClone(frm.Private_Border)
        Else
            border = DataFileUtils.DeepClone(original)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' This follows the same snapshot-and-restore pattern, applied to the BorderDTraceType
    ''' structure.
    ''' </summary>
    Public Sub EditBorderDTrace(ByVal title As String, ByVal targetButton As Button, ByRef border As PlotStructures.BorderDTraceType, ByVal formTag As Integer)
        Dim original As PlotStructures.BorderDTraceType = DataFileUtils.DeepClone(border) : Dim frm As BorderDTraceFrm = My.Forms.BorderDTraceFrm : frm.CCaption = StringTable.GetResourceString(260335) & title : frm.Private_Border = DataFileUtils.DeepClone(border) : frm.cPrivate_FormTag = formTag : frm.ShowDialog()
        If Not frm.Cancelled Then
            border = DataFileUtils.DeepClone(frm.Private_Border)
        Else
            border = DataFileUtils.DeepClone(original)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' This follows the same snapshot-and-restore pattern, applied to the histogram border
    ''' structure.
    ''' </summary>
    Public Sub EditBorderHisto(ByVal title As String, ByVal targetButton As Button, ByRef border As PlotStructures.BorderHistoType, ByVal formTag As Integer)
        Dim original As PlotStructures.BorderHistoType = DataFileUtils.DeepClone(border) : Dim frm As BorderHistoFrm = My.Forms.BorderHistoFrm : frm.CCaption = StringTable.GetResourceString(260335) & title : frm.Private_Border = DataFileUtils.DeepClone(border) : frm.cPrivate_FormTag = formTag : frm.ShowDialog()
        If Not frm.Cancelled Then
            border = DataFileUtils.DeepClone(frm.Private_Border)
        Else
            border = DataFileUtils.DeepClone(original)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' The form also receives barNo and useLine before it is shown. useLine is only read here, so
    ''' the caller's variable is never changed.
    ''' </summary>
    Public Sub EditBar(ByVal barNo As Integer, ByRef targetButton As Button, ByRef bar As PlotStructures.BarType, ByVal title As String, ByVal formTag As Integer, Optional ByRef useLine As Boolean = False)
        Dim original As PlotStructures.BarType = DataFileUtils.DeepClone(bar) : Dim frm As BarsFrm = My.Forms.BarsFrm : frm.CCaption = StringTable.GetResourceString(260335) & title : frm.Private_No = barNo : frm.Private_Type = DataFileUtils.DeepClone(bar) : frm.cPrivate_FormTag = formTag : frm.cPrivate_UseLine = useLine : frm.ShowDialog()
        If Not frm.Cancelled Then
            bar = DataFileUtils.DeepClone(frm.Private_Type)
        Else
            bar = DataFileUtils.DeepClone(original)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    Public Sub ChooseColor(ByRef targetButton As Button, ByRef selected As Color, ByVal formTag As Integer)
        ' The form works on a copy of the selected color, and previous keeps the value to restore
        ' if the dialog is cancelled.
        Dim previous As Color : Dim frm As ColorChooserFrm = My.Forms.ColorChooserFrm : previous = DataFileUtils.DeepClone(selected) : frm.cPrivate_FormTag = formTag : frm.MyColor = DataFileUtils.DeepClone(selected) : frm.ShowDialog()
        If Not frm.Cancelled Then
            ' On accept, swatch 0 on the button is repainted and the color is remembered. On
            ' cancel, neither step runs.
            selected = frm.MyColor : PaintSwatch(0, targetButton, selected) : NumberParser.RememberColor(selected)
        Else
            selected = DataFileUtils.DeepClone(previous)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' This overload stores the color as an ARGB integer. For example, -65536 (0xFFFF0000) converts
    ''' to opaque red with FromArgb and back to -65536 with ToArgb.
    ''' </summary>
    Public Sub ChooseColor(ByRef targetButton As Button, ByRef selected As Integer, ByVal formTag As Integer)
        Dim previous As Integer : Dim frm As ColorChooserFrm = My.Forms.ColorChooserFrm : frm.cPrivate_FormTag = formTag : previous = selected : frm.MyColor = Color.FromArgb(selected) : frm.ShowDialog()
        If Not frm.Cancelled Then
            ' The swatch is painted from frm.MyColor, while the integer form of the same color is
            ' what gets stored and remembered.
            selected = frm.MyColor.ToArgb() : PaintSwatch(0, targetButton, frm.MyColor) : NumberParser.RememberColor(selected)
        Else
            selected = previous
        End If
        frm.Dispose() : frm = Nothing
    End Sub
    ''' <summary>
    ''' The fill structure is edited on a clone held in cPrivate_FillEffect. Only an accepted edit
    ''' repaints the split button, through PaintSplitButton(1, 0, …).
    ''' </summary>
    Public Sub EditFill(ByRef targetButton As Button, ByRef fill As PlotStructures.FillStructure, ByVal formTag As Integer)
        Dim previous As PlotStructures.FillStructure : Dim frm As FillColorFrm = My.Forms.FillColorFrm : previous = DataFileUtils.DeepClone(fill) : frm.cPrivate_FillEffect = DataFileUtils.DeepClone(fill) : frm.cPrivate_FormTag = formTag : frm.ShowDialog()
        If Not frm.Cancelled Then
            fill = DataFileUtils.DeepClone(frm.cPrivate_FillEffect) : PaintSplitButton(1, 0, targetButton, fill)
        Else
            fill = DataFileUtils.DeepClone(previous)
        End If
        frm.Dispose() : frm = Nothing
    End Sub
End Module
