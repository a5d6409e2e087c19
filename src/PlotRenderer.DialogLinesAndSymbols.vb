' Pushes one style setting from a caller into one plot or dialog form held by AppHost.Forms. Every
' routine takes the same three leading arguments: p1 gates the whole call, p2 is an integer code
' that selects the form, and the remaining arguments are the value to install. For a matched code,
' each routine writes the value onto a property of that form and then calls the form's GhostReset,
' so the property is in place before the reset runs. The routines share no state of their own. A
' code that has no Case leaves every form untouched.
Imports System.IO.File
Imports VB = Microsoft.VisualBasic


Partial Module PlotRenderer


    ''' <summary>
    ''' Installs a line-groups value. Codes 14, 25 and 9 select the scatter, 3D surface and
    ''' histogram forms. Codes 13 and 2 to 5 select the line-format and border forms.
    ''' </summary>
    Sub ApplyLineGroupsToFrame(p1 As Boolean, p2 As Integer, p3 As PlotStructures.LineGroupsStructure)
        ' When p1 is False the call does nothing at all, whatever p2 and p3 hold, so callers can
        ' pass a flag through instead of branching themselves.
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        ' AddEndsMode is set to False here and set to True in ApplyLineAddEnds. On
                        ' the three forms that take both kinds of value, the flag therefore
                        ' records which of LineGroups or LineAddEnds was applied last.
                        frm.AddEndsMode = False
                        ' The form receives the result of DataFileUtils.DeepClone(p3), not p3
                        ' itself.
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        ' This clears only the local variable. It does not close or dispose the
                        ' form that AppHost.Forms still holds.
                        frm = Nothing
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.AddEndsMode = False
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = False
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    ' For codes 13, 2, 3, 4 and 5, AddEndsMode is not written, so these forms keep
                    ' whatever value the flag already had.
                    Case 13
                        Dim frm = .LineFormatFrm
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 2
                        Dim frm = .BorderBoxFrm
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 3
                        Dim frm = .BorderDotFrm
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 4
                        Dim frm = .BorderDTraceFrm
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 5
                        Dim frm = .BorderHistoFrm
                        frm.LineGroups = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Counterpart of ApplyLineGroupsToFrame for the add-ends style, limited to codes 14, 25 and 9.
    ''' For example, p2 = 9 sets HistogramFrm.AddEndsMode to True, stores the cloned p3 in
    ''' LineAddEnds, and resets the form. Any other code, including 13 or 2 to 5, is ignored.
    ''' </summary>
    Sub ApplyLineAddEnds(p1 As Boolean, p2 As Integer, p3 As PlotStructures.LineAddEndsType)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        frm.AddEndsMode = True
                        frm.LineAddEnds = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.AddEndsMode = True
                        frm.LineAddEnds = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = True
                        frm.LineAddEnds = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Applies a MetaType value only to code 14 (scatter) and code 9 (histogram). Code 25 is not
    ''' handled here, although it is in the neighbouring routines.
    ''' </summary>
    Sub ApplyMetaType(p1 As Boolean, p2 As Integer, p3 As PlotStructures.MetaType)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        ' AddEndsMode goes back to False, so any later reset of this form reads it
                        ' as not being in add-ends mode.
                        frm.AddEndsMode = False
                        frm.Meta = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = False
                        frm.Meta = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Only code 16, the symbol form, accepts a shape. It is also the only place in this module
    ''' where GhostReset receives an argument, True.
    ''' </summary>
    Sub ApplyShape(p1 As Boolean, p2 As Integer, p3 As PlotStructures.ShapeStructure)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 16
                        Dim frm = .SymbolFrm
                        frm.Shape = DataFileUtils.DeepClone(p3)
                        frm.GhostReset(True)
                        frm = Nothing
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' A symbol is applied to codes 14 and 25. Unlike the other routines for these forms, this one
    ''' leaves AddEndsMode unchanged.
    ''' </summary>
    Sub ApplySymbol(p1 As Boolean, p2 As Integer, p3 As PlotStructures.SymbolStructure)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        frm.Symbol = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.Symbol = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 3
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Same pattern for tick marks on codes 14, 25 and 9, clearing AddEndsMode before the clone is
    ''' stored.
    ''' </summary>
    Sub ApplyTickmark(p1 As Boolean, p2 As Integer, p3 As PlotStructures.TickmarkStructure)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        frm.AddEndsMode = False
                        frm.Tickmark = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.AddEndsMode = False
                        frm.Tickmark = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = False
                        frm.Tickmark = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Same pattern for a text-line style on codes 14, 25 and 9, again clearing AddEndsMode first.
    ''' </summary>
    Sub ApplyTextLine(p1 As Boolean, p2 As Integer, p3 As PlotStructures.TextLineStructure)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        frm.AddEndsMode = False
                        frm.TextLine = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.AddEndsMode = False
                        frm.TextLine = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = False
                        frm.TextLine = DataFileUtils.DeepClone(p3)
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Applies frame placement. The integers p3 to p6 become FrameLeft, FrameTop, FrameWidth and
    ''' FrameHeight, and the Double p7 becomes FrameRatio. These values are plain numbers, so no
    ''' clone is involved, and nothing here checks their range or sign.
    ''' </summary>
    Sub ApplyFrameGeometry(
        p1 As Boolean,
        p2 As Integer, p3 As Integer, p4 As Integer, p5 As Integer, p6 As Integer, p7 As Double)
        If p1 Then
            With AppHost.Forms
                Select Case p2
                    Case 14
                        Dim frm = .ScatterPlotFrm1
                        frm.AddEndsMode = False
                        frm.FrameLeft = p3
                        frm.FrameTop = p4
                        frm.FrameWidth = p5
                        frm.FrameHeight = p6
                        ' FrameRatio is written for codes 14 and 9 but not for code 25.
                        frm.FrameRatio = p7
                        frm.GhostReset()
                        frm = Nothing
                    ' For the 3D surface form, p7 is ignored, so its FrameRatio keeps its previous
                    ' value even though the other four frame values change.
                    Case 25
                        Dim frm = .SurfacePlot3DFrm
                        frm.AddEndsMode = False
                        frm.FrameLeft = p3
                        frm.FrameTop = p4
                        frm.FrameWidth = p5
                        frm.FrameHeight = p6
                        frm.GhostReset()
                        frm = Nothing
                    Case 9
                        Dim frm = .HistogramFrm
                        frm.AddEndsMode = False
                        frm.FrameLeft = p3
                        frm.FrameTop = p4
                        frm.FrameWidth = p5
                        frm.FrameHeight = p6
                        frm.FrameRatio = p7
                        frm.GhostReset()
                        frm = Nothing
                End Select
            End With
        End If
    End Sub

End Module
