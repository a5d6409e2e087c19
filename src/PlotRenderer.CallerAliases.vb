Partial Module PlotRenderer

    ' The transforms and range checks of the plot code under the names its callers use.

    Public Function ScaleValue(ByVal value As Object, ByVal scale As Integer, ByVal logBaseId As Integer) As Double
        Return TransformAxisValue(value, scale, logBaseId)
    End Function

    Public Function TransformValue(ByVal value As Object, ByVal scale As Integer, ByVal logBaseId As Integer) As Double
        Return TransformAxisValue(value, scale, logBaseId)
    End Function

    Public Function ConvertToAxisScale(ByVal value As Object, ByVal scale As Integer, ByVal logBaseId As Integer) As Double
        Return TransformAxisValue(value, scale, logBaseId)
    End Function

    Public Function ScaledAxisValue(ByVal value As Object, ByVal scale As Integer, ByVal logBaseId As Integer) As Double
        Return TransformAxisValue(value, scale, logBaseId)
    End Function

    Public Sub SetPntinRangeResult(ByRef value As Object, ByVal scale As Integer, ByVal lowerLimit As Double, ByVal upperLimit As Double, ByRef number As Double, ByRef isValid As Boolean)
        CheckValueLimits(value, scale, lowerLimit, upperLimit, number, isValid)
    End Sub

    Public Sub CONVERT_VARIABLE_FOR_PLOTTING(ByRef value As Object, ByVal scale As Integer, ByVal lowerLimit As Double, ByVal upperLimit As Double, ByRef number As Double, ByRef isValid As Boolean)
        CheckValueLimits(value, scale, lowerLimit, upperLimit, number, isValid)
    End Sub

    Public Sub SetAxisDataRange(ByRef axis As PlotStructures.AxisParmsType, ByRef linkedAxis As PlotStructures.AxisParmsType, ByVal dataMin As Double, ByVal dataMax As Double)
        SetNiceAxisLimits(axis, linkedAxis, dataMin, dataMax)
    End Sub

    Public Sub CalcLogScaleInfo(ByRef axis As PlotStructures.AxisParmsType, ByRef linkedAxis As PlotStructures.AxisParmsType, ByVal dataMin As Double, ByVal dataMax As Double)
        SetNiceAxisLimits(axis, linkedAxis, dataMin, dataMax)
    End Sub

    Public Sub LinkAxisPair(ByRef firstAxis As PlotStructures.AxisParmsType, ByRef secondAxis As PlotStructures.AxisParmsType)
        SetOppositeAxisScales(firstAxis, secondAxis)
    End Sub

    Public Sub CopyAxisParms(ByRef firstAxis As PlotStructures.AxisParmsType, ByRef secondAxis As PlotStructures.AxisParmsType)
        SetOppositeAxisScales(firstAxis, secondAxis)
    End Sub

    Public Sub PlotText(ByVal textLine As PlotStructures.TextLineStructure, ByVal yAxis As PlotStructures.AxisParmsType, ByVal xAxis As PlotStructures.AxisParmsType, ByVal meta As PlotStructures.MetaType, ByVal index As Integer, ByRef gr As System.Drawing.Graphics)
        DrawTextAtLocation(textLine, yAxis, xAxis, meta, index, gr)
    End Sub

End Module
