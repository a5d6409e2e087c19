Module PlotStructureApplier
    ''' <summary>
    ''' Copies both axis settings into the group-sequential plot form and redraws it. Only
    ''' FormType.Standard is handled; any other calling form leaves every form unchanged, and so
    ''' does a False _IsStored.
    ''' </summary>
    Public Sub ApplyAxisParms(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Axis1 As PlotDrawing.AxisParmsType2, ByVal _Axis2 As PlotDrawing.AxisParmsType2)
        'OUTPUTS:    NONE
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        ' Nothing is applied unless the dialog reports the settings as stored, so a cancelled
        ' dialog leaves the form as it was.
        If _IsStored = True Then
            CallingForm = _CallingForm
            ' There is no Case Else, so a form type with no matching case does nothing and raises
            ' no error.
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        ' The page index is set before GhostReset, so the redraw already sees the
                        ' new value.
                        .ndxMultiPage = 0 '1 page
                        
                        ' Each form receives the result of Clone rather than the argument itself.
                        ' Both axes are assigned before the single GhostReset call, so the form is
                        ' redrawn once with both changes.
                        .XAxis = _Axis1.Clone 'updates the X axis assignments
                        .YAxis = _Axis2.Clone 'updates the Y axis assignments
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies tick mark settings to the group-sequential plot form only, and only when _IsStored
    ''' is True. The page index goes back to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyTickmarks(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Tickmark As PlotDrawing.TickmarkStructure2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        'LOAD DEFAULT TICK PARAMETER VARIABLES
                        .Tickmark = _Tickmark.Clone 'ticks
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies a symbol shape to the symbol form only. This is the one routine here that serves
    ''' FormType.Symbol alone and not FormType.Standard.
    ''' </summary>
    Public Sub ApplyShape(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Shape As PlotDrawing.ShapeStructure2)
        'OUTPUTS:    NONE
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Symbol
                    With AppHost.AxisDialogs.SymbolForm
                        .Shape = _Shape.Clone 'symbol - shape
                        
                        ' The symbol form is reset with argument 1 here but with 0 in ApplyFill.
                        ' Keep each call's argument as it is when changing either path.
                        .GhostReset(1) 'resets the symbol form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies symbol settings to the group-sequential plot form. Unlike most routines in this
    ''' module, it leaves ndxMultiPage unchanged, so the current page stays selected.
    ''' </summary>
    Public Sub ApplySymbol(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Symbol As PlotDrawing.SymbolStructure2)
        'OUTPUTS:    NONE
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .Symbol = _Symbol.Clone 'symbol
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies symbol group settings to the group-sequential plot form and resets the page index to
    ''' 0 before the redraw.
    ''' </summary>
    Public Sub ApplySymbolGroups(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _SymbolGroup As PlotDrawing.SymbolGroupsStructure2)
        'OUTPUTS:    NONE
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .SymbolGroup = _SymbolGroup.Clone 'symbol group
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies title and subtitle settings to the group-sequential plot form and resets the page
    ''' index to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyMetaType(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Meta As PlotDrawing.MetaType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .Meta = _Meta.Clone 'Title & Subtitle
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sends line group settings to whichever of six forms made the call. Each branch redraws only
    ''' its own form. Only the Standard branch also resets the page index.
    ''' </summary>
    Public Sub ApplyLineGroups(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _LineGroup As PlotDrawing.LineGroupsStructure2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                ' The border plot forms and the line format form each keep their own LineGroup, so
                ' a change here reaches only the form named by _CallingForm.
                Case PlotDrawing.FormType.BorderBoxPlot 'border box plot of GS~Graph
                    With AppHost.AxisDialogs.BorderBoxForm
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the border box form
                    End With
                Case PlotDrawing.FormType.BorderDotPlot 'border dot plot of GS~Graph
                    With AppHost.AxisDialogs.BorderDotForm
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the border dot form
                    End With
                Case PlotDrawing.FormType.BorderDTracePlot 'border Dtrace plot of GS~Graph
                    With AppHost.AxisDialogs.BorderDTraceForm
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the border Dtrace form
                    End With
                Case PlotDrawing.FormType.BorderHistoPlot 'border histo plot of GS~Graph
                    With AppHost.AxisDialogs.BorderHistoForm
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the border histo form
                    End With
                Case PlotDrawing.FormType.LineFormat 'line formatting of GS~Graph
                    With AppHost.AxisDialogs.LineFormatForm
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the line format form
                    End With
                Case PlotDrawing.FormType.Standard 'GS~Graph
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .LineGroup = _LineGroup.Clone 'line group
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies line addend settings to the group-sequential plot form.
    ''' </summary>
    Public Sub ApplyLineAddEnds(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _LineAddEnds As PlotDrawing.LineAddEndsType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        ' This is the only routine in the module that sets the page index to 1
                        ' instead of 0 before the redraw.
                        .ndxMultiPage = 1
                        
                        .LineAddEnds = _LineAddEnds.Clone 'line addends
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies border box plot settings to the group-sequential plot form and resets the page index
    ''' to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyBorderBoxPlot(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _BorderBoxPlot As PlotDrawing.BorderBoxPlotType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .BorderBoxPlot = _BorderBoxPlot.Clone 'border box plot
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies border dot plot settings to the group-sequential plot form and resets the page index
    ''' to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyBorderDotPlot(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _BorderDotPlot As PlotDrawing.BorderDotPlotType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .BorderDotPlot = _BorderDotPlot.Clone 'border dot plot
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies border Dtrace settings to the group-sequential plot form and resets the page index
    ''' to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyBorderDTracePlot(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _BorderDTrace As PlotDrawing.BorderDTraceType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .BorderDTrace = _BorderDTrace.Clone 'border Dtrace
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies border histogram settings to the group-sequential plot form and resets the page
    ''' index to 0 before the redraw.
    ''' </summary>
    Public Sub ApplyBorderHistoPlot(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _Histo As PlotDrawing.BorderHistoType2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .BorderHisto = _Histo.Clone 'border histo
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sends fill settings to whichever of eight forms made the call. No branch changes
    ''' ndxMultiPage, including the Standard branch, so the group-sequential plot form keeps its
    ''' current page.
    ''' </summary>
    Public Sub ApplyFill(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _BoxFill As PlotDrawing.FillStructure2)
        'OUTPUTS:    NONE
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.BorderBoxPlot 'border box plot of GS~Graph
                    With AppHost.AxisDialogs.BorderBoxForm
                        .Fill = _BoxFill.Clone 'fill
                        
                        .GhostReset() 'resets the border box form
                    End With
                Case PlotDrawing.FormType.BorderDotPlot 'border dot plot of GS~Graph
                    With AppHost.AxisDialogs.BorderDotForm
                        .Fill = _BoxFill.Clone 'fill
                        
                        .GhostReset() 'resets the border dot form
                    End With
                Case PlotDrawing.FormType.BorderDTracePlot 'border Dtrace plot of GS~Graph
                    With AppHost.AxisDialogs.BorderDTraceForm
                        .Fill = _BoxFill.Clone 'Dtrace
                        
                        .GhostReset() 'resets the border Dtrace form
                    End With
                Case PlotDrawing.FormType.BorderHistoPlot 'border histo plot of GS~Graph
                    With AppHost.AxisDialogs.BorderHistoForm
                        .Fill = _BoxFill.Clone 'histo
                        
                        .GhostReset() 'resets the border histo form
                    End With
                Case PlotDrawing.FormType.LineDefaultStyle 'default line styles of Background Fill
                    With AppHost.AxisDialogs.LineDefaultStyleForm
                        .Fill = _BoxFill.Clone 'Fill
                        
                        .GhostReset() 'resets the default line style form
                    End With
                Case PlotDrawing.FormType.Standard 'GS~Graph
                    With AppHost.AxisDialogs.GSPlotForm
                        .Fill = _BoxFill.Clone 'fill
                        
                        .GhostReset() 'resets the GS Form
                    End With
                ' The symbol form takes argument 0 here, while ApplyShape passes 1 for the same
                ' form.
                Case PlotDrawing.FormType.Symbol 'symbol
                    With AppHost.AxisDialogs.SymbolForm
                        .Fill = _BoxFill.Clone 'Fill
                        
                        .GhostReset(0) 'resets the symbol form
                    End With
                ' FormType.Axis sends the fill to the tick marks form, not to the group-sequential
                ' plot form.
                Case PlotDrawing.FormType.Axis 'axis
                    With AppHost.AxisDialogs.TickmarksForm
                        .Fill = _BoxFill.Clone 'Tickmark Fill
                        .GhostReset()
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies text line settings to the group-sequential plot form and resets the page index to 0
    ''' before the redraw.
    ''' </summary>
    Public Sub ApplyTextLine(ByVal _IsStored As Boolean, ByVal _CallingForm As PlotDrawing.FormType, ByVal _TextLine As PlotDrawing.TextLineStructure2)
        'NOTE:		THIS SUBROUTINE IS SHARED BY ALL THE FORMS CALLING THE SOURCE FORM
        
        'LOCAL VARIABLES
        Dim CallingForm As PlotDrawing.FormType
        
        If _IsStored = True Then
            CallingForm = _CallingForm
            Select Case CallingForm
                Case PlotDrawing.FormType.Standard
                    With AppHost.AxisDialogs.GSPlotForm
                        .ndxMultiPage = 0 '1 page
                        
                        .TextLine = _TextLine.Clone 'text line
                        
                        .GhostReset() 'resets the GS Form
                    End With
            End Select
        End If
    End Sub

End Module
