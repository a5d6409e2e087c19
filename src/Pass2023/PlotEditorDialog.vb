Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>
    ''' Members shared by the interactive plot windows (scatter, histogram, 3D surface): the piece
    ''' of the plot a sub-dialog last handed back (a line group, symbol, tick mark, text, axis pair,
    ''' border plot, bar or fill), which kind it was (iAskChanger, AddEndsMode, AxisNumber) and the
    ''' plot frame geometry.
    ''' </summary>
    MustInherit Class PlotEditorDialog
        Inherits PlotDialog

        Public iAskChanger As Integer
        Public AddEndsMode As Boolean
        Public AxisNumber As Integer
        Public Meta As MetaType
        Public Symbol As SymbolStructure
        Public Tickmark As TickmarkStructure
        Public TextLine As TextLineStructure
        Public LineGroups As LineGroupsStructure
        Public LineAddEnds As LineAddEndsType
        Public XaxisParams As AxisParmsType
        Public YaxisParams As AxisParmsType
        Public SBarType As BarType
        Public SBorderBoxPlotType As BorderBoxPlotType
        Public SBorderDotPlotType As BorderDotPlotType
        Public SBorderDTraceType As BorderDTraceType
        Public SBorderHistoType As BorderHistoType
        Public FrameLeft As Integer
        Public FrameTop As Integer
        Public FrameWidth As Integer
        Public FrameHeight As Integer
        Public FrameRatio As Double

        ''' <summary>Puts the piece an applier handed back into the plot; set by the button that
        ''' opened the sub-dialog and run before each redraw.</summary>
        Protected TakeBack As Action

        Public Sub New()
            FormBorderStyle = FormBorderStyle.Sizable
            ClientSize = New Size(760, 620)
        End Sub

        Protected Overrides Sub TakeHandedBack()
            If TakeBack IsNot Nothing Then TakeBack()
        End Sub

        ''' <summary>A button above the plot that runs edit with itself; a split button for the
        ''' openers that paint their button.</summary>
        Protected Sub AddEdit(ByVal caption As String, ByVal edit As Action(Of Button), Optional ByVal split As Boolean = False)
            Dim b As Button = AddTool(If(split, New SplitButtonControls.SplitButton(), New Button()))
            b.Text = caption
            b.AutoSize = True
            If split Then b.MinimumSize = New Size(96, 26)
            AddHandler b.Click, Sub() edit(b)
        End Sub
    End Class
End Namespace
