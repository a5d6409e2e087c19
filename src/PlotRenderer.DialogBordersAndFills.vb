' Sends a value chosen in a shared sub-dialog (bar type, border plot types, fill colour index or
' fill structure) back to the object-specific dialog that is currently active, which the caller
' names by an integer code. Every method follows the same path: it does nothing unless blCheck is
' True, then it picks the target form from AppHost.Forms by that code, stores the value on the
' form and calls the form's GhostReset so the form works from the new value. Structure values pass
' through DataFileUtils.DeepClone before they are stored, while the colour index is assigned as a
' plain Int32. A code that has no Case in a method falls through its Select Case, so no form
' changes and no error is raised.
Imports Pass2023

Partial Friend Module PlotRenderer


#Region "Asigning 3D ghost variables from all dialogs"     '10/5/2011

    ''' <summary>
    ''' When blCheck is True, stores BarType on the form for code 14 (ScatterPlotFrm1), 25
    ''' (SurfacePlot3DFrm) or 9 (HistogramFrm). For example, SetBarType(True, 25, t) sets
    ''' SurfacePlot3DFrm.SBarType from DeepClone(t), while SetBarType(True, 1, t) changes nothing.
    ''' </summary>
    Public Sub SetBarType(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal BarType As PlotStructures.BarType)
        Dim a As Int32

        ' With blCheck False the whole call is a no-op, whatever code is passed.
        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1, HistogramForm As HistogramFrm, SurfacePlot3DForm As SurfacePlot3DFrm

            Select Case a
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ' iAskChanger is cleared before the new value is stored and before GhostReset
                    ' runs, so GhostReset always sees it at 0. Every type setter in this module
                    ' does the same in each branch.
                    ScatterPlotform1.iAskChanger = 0
                    ScatterPlotform1.SBarType = DataFileUtils.DeepClone(BarType)
                    ' GhostReset comes last so that it reads the SBarType value that was just
                    ' assigned. Calling it earlier would leave the form using the old value.
                    ScatterPlotform1.GhostReset()
                    ' Assigning Nothing only drops this local reference. It neither closes nor
                    ' disposes the form.
                    ScatterPlotform1 = Nothing


                Case 25

                    SurfacePlot3DForm = AppHost.Forms.SurfacePlot3DFrm()
                    SurfacePlot3DForm.iAskChanger = 0
                    SurfacePlot3DForm.SBarType = DataFileUtils.DeepClone(BarType)
                    SurfacePlot3DForm.GhostReset()
                    SurfacePlot3DForm = Nothing

                Case 9

                    HistogramForm = AppHost.Forms.HistogramFrm()
                    HistogramForm.iAskChanger = 0
                    HistogramForm.SBarType = DataFileUtils.DeepClone(BarType)
                    HistogramForm.GhostReset()
                    HistogramForm = Nothing

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Same pattern as SetBarType, but only codes 14 and 9 are handled. A border box type sent with
    ''' code 25 is ignored, so the 3D surface form never receives one.
    ''' </summary>
    Public Sub SetBorderBoxPlotType(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal BorderBoxPlotType As PlotStructures.BorderBoxPlotType)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1, HistogramForm As HistogramFrm
            Select Case a
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ScatterPlotform1.iAskChanger = 0
                    ScatterPlotform1.SBorderBoxPlotType = DataFileUtils.DeepClone(BorderBoxPlotType)
                    ScatterPlotform1.GhostReset()
                    ScatterPlotform1 = Nothing
                Case 9
                    HistogramForm = AppHost.Forms.HistogramFrm()
                    HistogramForm.iAskChanger = 0
                    HistogramForm.SBorderBoxPlotType = DataFileUtils.DeepClone(BorderBoxPlotType)
                    HistogramForm.GhostReset()
                    HistogramForm = Nothing
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Handles codes 14 and 9 only, in the same way as SetBorderBoxPlotType but for the
    ''' SBorderDotPlotType property.
    ''' </summary>
    Public Sub SetBorderDotPlotType(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal BorderDotPlotType As PlotStructures.BorderDotPlotType)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1, HistogramForm As HistogramFrm
            Select Case a
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ScatterPlotform1.iAskChanger = 0
                    ScatterPlotform1.SBorderDotPlotType = DataFileUtils.DeepClone(BorderDotPlotType)
                    ScatterPlotform1.GhostReset()
                    ScatterPlotform1 = Nothing
                Case 9
                    HistogramForm = AppHost.Forms.HistogramFrm()
                    HistogramForm.iAskChanger = 0
                    HistogramForm.SBorderDotPlotType = DataFileUtils.DeepClone(BorderDotPlotType)
                    HistogramForm.GhostReset()
                    HistogramForm = Nothing
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Only the scatter form (code 14) accepts a border trace type. Any other code leaves every
    ''' form unchanged.
    ''' </summary>
    Public Sub SetBorderDTraceType(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal BorderDTraceType As PlotStructures.BorderDTraceType)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1
            Select Case a
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ScatterPlotform1.iAskChanger = 0
                    ScatterPlotform1.SBorderDTraceType = DataFileUtils.DeepClone(BorderDTraceType)
                    ScatterPlotform1.GhostReset()
                    ScatterPlotform1 = Nothing
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Only code 14 is handled, and it follows the same steps as the other border type setters.
    ''' </summary>
    Public Sub SetBorderHistoType(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal BorderHistoType As PlotStructures.BorderHistoType)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1
            Select Case a
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ScatterPlotform1.iAskChanger = 0
                    ScatterPlotform1.SBorderHistoType = DataFileUtils.DeepClone(BorderHistoType)
                    ScatterPlotform1.GhostReset()
                    ScatterPlotform1 = Nothing
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Sets the icolor field on one of eleven forms (codes 7, 1, 17, 16, 3, 11, 10, 25, 20, 1016,
    ''' 1007), then calls GhostReset. Unlike the type setters, it does not touch iAskChanger. For
    ''' example, SetFillIndex(True, 1016, 5) sets SymbolFrm2.icolor to 5 and calls GhostReset(2).
    ''' </summary>
    Public Sub SetFillIndex(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal ncolor As Int32)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            ' Each form variable is used by only one Case branch, so declaring them all together
            ' has no effect on behaviour.
            Dim fillcolorform As FillColorFrm, BarsForm As BarsFrm, SurfacePlot3DForm As SurfacePlot3DFrm, LDS As LineDefaultStyleFrm, _
                LineDetailForm As LineDetailFrm, Symbolform As SymbolFrm, BorderDotForm As BorderDotFrm, TickmarksForm As TickmarksFrm, TextformatForm As TextFormatFrm, _
                Symbolform2 As SymbolFrm2, fillcolorform2 As FillColorFrm2

            Select Case a
                Case 7
                    fillcolorform = AppHost.Forms.FillColorFrm()
                    fillcolorform.icolor = ncolor
                    fillcolorform.GhostReset()
                    fillcolorform = Nothing

                Case 1
                    BarsForm = AppHost.Forms.BarsFrm()
                    BarsForm.icolor = ncolor
                    ' BarsFrm receives GhostReset(1) on this colour path, but ApplyFillToFrame
                    ' calls it with 0. Keep the arguments distinct when editing either branch.
                    BarsForm.GhostReset(1)
                    BarsForm = Nothing

                Case 17
                    TextformatForm = AppHost.Forms.TextFormatFrm()
                    TextformatForm.icolor = ncolor
                    TextformatForm.GhostReset()
                    TextformatForm = Nothing

                Case 16
                    Symbolform = AppHost.Forms.SymbolFrm()
                    Symbolform.icolor = ncolor
                    ' SymbolFrm gets GhostReset(2) here and GhostReset(0) in ApplyFillToFrame.
                    Symbolform.GhostReset(2)
                    Symbolform = Nothing

                Case 3
                    BorderDotForm = AppHost.Forms.BorderDotFrm()
                    BorderDotForm.icolor = ncolor
                    BorderDotForm.GhostReset()
                    BorderDotForm = Nothing

                Case 11
                    LDS = AppHost.Forms.LineDefaultStyleFrm()
                    LDS.icolor = ncolor
                    LDS.GhostReset()
                    LDS = Nothing
                Case 10
                    LineDetailForm = AppHost.Forms.LineDetailFrm()
                    LineDetailForm.icolor = ncolor
                    LineDetailForm.GhostReset()
                    LineDetailForm = Nothing

                Case 25
                    SurfacePlot3DForm = AppHost.Forms.SurfacePlot3DFrm()
                    SurfacePlot3DForm.icolor = ncolor
                    SurfacePlot3DForm.GhostReset()
                    SurfacePlot3DForm = Nothing

                Case 20
                    TickmarksForm = AppHost.Forms.TickmarksFrm()
                    TickmarksForm.icolor = ncolor
                    TickmarksForm.GhostReset()
                    TickmarksForm = Nothing

                ' Code 1016 mirrors code 16 on the SymbolFrm2 form and passes it the same
                ' GhostReset argument, 2.
                Case 1016
                    Symbolform2 = AppHost.Forms.SymbolFrm2()
                    Symbolform2.icolor = ncolor
                    Symbolform2.GhostReset(2)
                    Symbolform2 = Nothing

                ' Code 1007 mirrors code 7 on the FillColorFrm2 form and also calls the
                ' parameterless GhostReset.
                Case 1007

                    fillcolorform2 = AppHost.Forms.FillColorFrm2()
                    fillcolorform2.icolor = ncolor
                    fillcolorform2.GhostReset()
                    fillcolorform2 = Nothing

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Stores a DeepClone of FillStructure in SFillStructure on one of twelve forms (codes 14, 25,
    ''' 9, 11, 10, 16, 20, 1, 2, 3, 4, 5), then calls GhostReset. Unlike the type setters, it leaves
    ''' iAskChanger alone. Codes 7, 17, 1016 and 1007, which SetFillIndex handles, have no Case
    ''' here, so a fill structure sent with them is dropped.
    ''' </summary>
    Public Sub ApplyFillToFrame(ByVal blCheck As Boolean, ByVal iCurrentObjectSpecificDialog As Int32, ByVal FillStructure As PlotStructures.FillStructure)
        Dim a As Int32

        If blCheck Then
            a = iCurrentObjectSpecificDialog
            Dim ScatterPlotform1 As ScatterPlotFrm1, SurfacePlot3DForm As SurfacePlot3DFrm, HistogramForm As HistogramFrm, LDS As LineDefaultStyleFrm, _
                LineDetailForm As LineDetailFrm, Symbolform As SymbolFrm, TickmarksForm As TickmarksFrm, BarsForm As BarsFrm, _
                BorderBoxForm As BorderBoxFrm, BorderDotForm As BorderDotFrm, BorderDTraceForm As BorderDTraceFrm
            Dim BorderHistoForm As BorderHistoFrm

            Select Case a
                ' The scatter, surface and histogram codes (14, 25, 9) match those in SetBarType.
                ' This means these forms can receive both a bar type and a fill structure.
                Case 14
                    ScatterPlotform1 = AppHost.Forms.ScatterPlotFrm1()
                    ScatterPlotform1.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    ScatterPlotform1.GhostReset()
                    ScatterPlotform1 = Nothing

                Case 25
                    SurfacePlot3DForm = AppHost.Forms.SurfacePlot3DFrm()
                    SurfacePlot3DForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    SurfacePlot3DForm.GhostReset()
                    SurfacePlot3DForm = Nothing

                Case 9
                    HistogramForm = AppHost.Forms.HistogramFrm()
                    HistogramForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)

                    HistogramForm.GhostReset()
                    HistogramForm = Nothing

                Case 11
                    LDS = AppHost.Forms.LineDefaultStyleFrm()
                    LDS.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    LDS.GhostReset()
                    LDS = Nothing
                Case 10
                    LineDetailForm = AppHost.Forms.LineDetailFrm()
                    LineDetailForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    LineDetailForm.GhostReset()
                    LineDetailForm = Nothing

                Case 16
                    Symbolform = AppHost.Forms.SymbolFrm()
                    Symbolform.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    ' The argument 0 is used only by the symbol and bars branches, which are the
                    ' two forms whose GhostReset takes a parameter. The other fill branches call
                    ' the parameterless form.
                    Symbolform.GhostReset(0)
                    Symbolform = Nothing

                Case 20
                    TickmarksForm = AppHost.Forms.TickmarksFrm()
                    TickmarksForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    TickmarksForm.GhostReset()
                    TickmarksForm = Nothing

                Case 1
                    BarsForm = AppHost.Forms.BarsFrm()
                    BarsForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    BarsForm.GhostReset(0)
                    BarsForm = Nothing

                ' Codes 2 to 5 each select one border dialog: box, dot, trace and histogram, in
                ' that order. They have no counterpart in SetFillIndex apart from code 3.
                Case 2
                    BorderBoxForm = AppHost.Forms.BorderBoxFrm()
                    BorderBoxForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    BorderBoxForm.GhostReset()
                    BorderBoxForm = Nothing

                Case 3
                    BorderDotForm = AppHost.Forms.BorderDotFrm()
                    BorderDotForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    BorderDotForm.GhostReset()
                    BorderDotForm = Nothing

                Case 4
                    BorderDTraceForm = AppHost.Forms.BorderDTraceFrm()
                    BorderDTraceForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    BorderDTraceForm.GhostReset()
                    BorderDTraceForm = Nothing

                ' The border histogram form is the last case. A code above 5 that is not listed
                ' falls out of the Select Case without any effect.
                Case 5
                    BorderHistoForm = AppHost.Forms.BorderHistoFrm()
                    BorderHistoForm.SFillStructure = DataFileUtils.DeepClone(FillStructure)
                    BorderHistoForm.GhostReset()
                    BorderHistoForm = Nothing


            End Select

        End If

    End Sub

#End Region


End Module
