Imports GroupSequential.PlotStructures

''' <summary>
''' Geometry of line ends (arrow, bar, square and circle caps drawn by ArrowRenderer.ApplyArrowCap),
''' degree trigonometry, and the pens of connector lines.
''' </summary>
Module ConnectorMath

    ''' <summary>Extent of one line-end cap in pen widths: CapLength along the line beyond its
    ''' end, CapWidth across it. LCType is 0 for no cap, 1 for a drawn cap and 2 for a GDI+
    ''' anchor cap.</summary>
    <Serializable()> Public Structure PenCapAdjStructure
        Dim LCType As Integer
        Dim CapWidth As Single
        Dim CapLength As Single
    End Structure

    ''' <summary>Cap extent of the line-end style capStyle (see ApplyArrowCap): sizes step through
    ''' 1.5, 3, 4.5, 6 and 7.5 pen widths within each family.</summary>
    Public Sub GetCapAdjust(ByVal capStyle As Integer, ByRef cap As PenCapAdjStructure, ByVal width As Integer)
        Dim steps() As Single = {1.5F, 3.0F, 4.5F, 6.0F, 7.5F}
        cap.LCType = 1
        Select Case capStyle
            Case 1 To 5
                cap.CapLength = steps(capStyle - 1) : cap.CapWidth = 2 * steps(capStyle - 1)
            Case 6 To 10
                cap.CapLength = steps(capStyle - 6) : cap.CapWidth = steps(capStyle - 6)
            Case 11 To 15
                cap.CapLength = steps(capStyle - 11) : cap.CapWidth = 2 * steps(capStyle - 11) / 3
            Case 17 To 20
                cap.CapLength = steps(capStyle - 16) : cap.CapWidth = steps(capStyle - 16)
            Case 21
                cap.CapLength = 2 : cap.CapWidth = 2 / 1.5F
            Case 22 To 25
                cap.CapLength = steps(capStyle - 21) : cap.CapWidth = steps(capStyle - 21) / 1.5F
            Case 26 To 30
                cap.CapLength = 0 : cap.CapWidth = 2 * steps(capStyle - 26)
            Case 32 To 35
                cap.CapLength = steps(capStyle - 31) / 2 : cap.CapWidth = steps(capStyle - 31)
            Case 37 To 40
                cap.CapLength = steps(capStyle - 36) / 2 : cap.CapWidth = steps(capStyle - 36)
            Case 16, 31, 36
                cap.LCType = 2 : cap.CapLength = 1 : cap.CapWidth = 2
            Case Else
                cap.LCType = 0 : cap.CapLength = 0 : cap.CapWidth = 0
        End Select
    End Sub

    Public Sub GetPenCapAdjustment(ByVal capStyle As Integer, ByRef cap As PenCapAdjStructure, ByVal width As Integer)
        GetCapAdjust(capStyle, cap, width)
    End Sub

    ''' <summary>Pixels per cap unit: caps are drawn in multiples of the pen width.</summary>
    Public Function GetCapScale(ByVal capType As Integer, ByVal width As Integer) As Single
        Return Math.Max(width, 1)
    End Function

    ''' <summary>Lead of the fill box before the start and to the far end: the start cap alone,
    ''' then both caps.</summary>
    Public Sub GetCapLengths(ByVal beginLength As Single, ByVal endLength As Single, ByRef leadBegin As Single, ByRef leadEnd As Single)
        leadBegin = beginLength
        leadEnd = beginLength + endLength
    End Sub

    Public Sub GetLeadCaps(ByVal beginLength As Single, ByVal endLength As Single, ByRef leadBegin As Single, ByRef leadEnd As Single)
        GetCapLengths(beginLength, endLength, leadBegin, leadEnd)
    End Sub

    ''' <summary>Bounding box of a slanted line from (x1, y1) to (x2, y2) with its caps: the line
    ''' is lengthened by the cap lengths and thickened to the wider cap (or the pen).</summary>
    Public Sub GetRotatedBounds(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal width As Integer,
                                ByVal beginCap As PenCapAdjStructure, ByVal endCap As PenCapAdjStructure,
                                ByRef left As Single, ByRef right As Single, ByRef top As Single, ByRef bottom As Single)
        Dim scale As Single = GetCapScale(0, width)
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1
        Dim length As Double = Math.Sqrt(dx * dx + dy * dy)
        Dim ux As Double = 1, uy As Double = 0
        If length > 0 Then ux = dx / length : uy = dy / length
        Dim half As Double = Math.Max(Math.Max(beginCap.CapWidth, endCap.CapWidth), 1) * scale / 2
        Dim sx As Double = x1 - ux * beginCap.CapLength * scale, sy As Double = y1 - uy * beginCap.CapLength * scale
        Dim ex As Double = x2 + ux * endCap.CapLength * scale, ey As Double = y2 + uy * endCap.CapLength * scale
        Dim px As Double = -uy * half, py As Double = ux * half
        left = CSng(Math.Min(sx, ex) - Math.Abs(px)) : right = CSng(Math.Max(sx, ex) + Math.Abs(px))
        top = CSng(Math.Min(sy, ey) - Math.Abs(py)) : bottom = CSng(Math.Max(sy, ey) + Math.Abs(py))
    End Sub

    Public Sub GetDiagonalBounds(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal width As Integer,
                                 ByVal beginCap As PenCapAdjStructure, ByVal endCap As PenCapAdjStructure,
                                 ByRef left As Single, ByRef right As Single, ByRef top As Single, ByRef bottom As Single)
        GetRotatedBounds(x1, y1, x2, y2, width, beginCap, endCap, left, right, top, bottom)
    End Sub

    ''' <summary>The screen value for mode 0 and the print value otherwise.</summary>
    Public Function ModeValue(ByVal mode As Integer, ByVal screenValue As Single, ByVal printValue As Single) As Single
        Return If(mode = 0, screenValue, printValue)
    End Function

    Public Function SinDegrees(ByVal degrees As Double) As Double
        Return Math.Sin(degrees * Math.PI / 180.0)
    End Function

    Public Function CosDegrees(ByVal degrees As Double) As Double
        Return Math.Cos(degrees * Math.PI / 180.0)
    End Function

    Public Function Sine(ByVal degrees As Double) As Double
        Return SinDegrees(degrees)
    End Function

    Public Function Cosine(ByVal degrees As Double) As Double
        Return CosDegrees(degrees)
    End Function

    Public Sub ConfigureLinePen(ByVal orientation As Integer, ByRef lineGroups As LineGroupsStructure, ByRef points As LinePointsStructure, ByRef linePen As Pen)
        ArrowRenderer.DrawStyledLine(orientation, lineGroups, points, linePen)
    End Sub

    ''' <summary>Builds the pen of the current group's line. A group whose fill or transparency
    ''' was never set on its own (the NOT_INIT markers of InitLineGroups) takes the fill and fill
    ''' transparency of the same group's symbol, so lines follow their group colour.</summary>
    Public Sub SetLine(ByVal orientation As Integer, ByVal lineGroups As LineGroupsStructure, ByRef points As LinePointsStructure, ByRef linePen As Pen, ByVal symbols As SymbolGroupsStructure)
        Dim grp As Integer = lineGroups.Grp
        If lineGroups.Group Is Nothing OrElse grp < 0 OrElse grp > lineGroups.Group.GetUpperBound(0) Then
            grp = 0 : lineGroups.Grp = 0
        End If
        If grp > 0 AndAlso symbols.Group IsNot Nothing AndAlso grp <= symbols.Group.GetUpperBound(0) Then
            lineGroups = CType(DataFileUtils.DeepClone(lineGroups), LineGroupsStructure)
            With lineGroups.Group(grp)
                If .FillType = FillTypes.FILL_NOT_INIT Then .Fill = CType(DataFileUtils.DeepClone(symbols.Group(grp).Fill), FillStructure)
                If .TransparencyType = TransparencyTypes.TRANS_NOT_INIT Then .Transparency = symbols.Group(grp).FillTransparency
            End With
        End If
        ArrowRenderer.DrawStyledLine(orientation, lineGroups, points, linePen)
    End Sub

    Public Sub SetConnectorPen(ByVal orientation As Integer, ByVal lineGroups As LineGroupsStructure, ByRef points As LinePointsStructure, ByRef linePen As Pen, ByVal symbols As SymbolGroupsStructure)
        SetLine(orientation, lineGroups, points, linePen, symbols)
    End Sub

    Public Sub ConfigureSymbolLinePen(ByVal orientation As Integer, ByVal lineGroups As LineGroupsStructure, ByRef points As LinePointsStructure, ByRef linePen As Pen, ByVal symbols As SymbolGroupsStructure)
        SetLine(orientation, lineGroups, points, linePen, symbols)
    End Sub

    Public Sub SetLineFormatGroup(ByVal orientation As Integer, ByVal lineGroups As LineGroupsStructure, ByRef points As LinePointsStructure, ByRef linePen As Pen, ByVal symbols As SymbolGroupsStructure)
        SetLine(orientation, lineGroups, points, linePen, symbols)
    End Sub

End Module
