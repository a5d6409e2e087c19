' Builds small preview and settings values for plot elements: symbol bitmaps, tickmark previews
' shown on buttons, text-line, symbol and tickmark structures, and number parsing helpers for text
' input. The parsers use -1.7E+308 as a missing value, which DoubleToStringOrEmpty turns back into
' an empty string. EditTickmarks hands deep copies to the tickmark dialog and only writes the
' result back on acceptance. It then redraws the preview through RenderTickmarkPreview, which
' draws with DrawTickmark. GetLineFormat resolves a line group's fill, transparency, style and
' width, either from the group itself or from group 0.
Partial Module ArrowRenderer

    '******************************************************************************

    Public Sub RenderSymbolToImage(ByRef symbol As PlotStructures.SymbolStructure, ByRef x As Single, ByRef y As Single, ByVal height As Integer, ByVal width As Integer, ByRef image As Image)

        ' draw symbol

        Dim symbolBitmap As New Bitmap(ActivityLog.ScaleX(width), ActivityLog.ScaleY(height))

        ' Only the Graphics is disposed here; the bitmap outlives the block and is handed to the
        ' caller through image. The drawing origin is scaled with the same ActivityLog calls as
        ' the bitmap size, so both stay in one coordinate space.
        Using symbolGraphics As Graphics = Graphics.FromImage(symbolBitmap)
            DrawSymbol(symbol, CSng(ActivityLog.ScaleX(CDbl(x))), CSng(ActivityLog.ScaleY(CDbl(y))), symbolGraphics)
        End Using

        ' Replaces the caller's reference with the new bitmap; the image it referred to before is
        ' not disposed here.
        image = symbolBitmap

    End Sub

    '******************************************************************************

    Public Sub ApplySymbolStyle(ByRef symbol As PlotStructures.SymbolStructure, ByVal shapeValue As Integer, ByRef fillColor As Integer)

        ' clear symbol settings

        With symbol
            ' Resets every field this routine touches, so leftovers from an earlier symbol don't
            ' carry over. Version 0 here differs from the 1 set by InitializeSymbolDefaults.
            .Version = 0
            .FontSize = 10
            .Radius = 5
            .BorderColorTransparency = 0
            .FillTransparency = 0
            .BorderColor = Color.Black
            .Shape.FontName = StringTable.GetResourceString(2083)
            .Shape.Text = ""
            ' A shapeValue of 9999 takes a separate branch. It gives a borderless symbol of shape
            ' -3 with a gradient fill, drawn at 125 percent size. Any other value is used directly
            ' as the shape, with a solid fill and a border width of 1.
            If shapeValue = 9999 Then
                .BorderWidth = 0
                .Shape.Value = -3
                SetGradientFromArgb(.Fill, 7, 0, 31, 30, fillColor, -1)
                .PcntSize = 125
            Else
                .PcntSize = 100
                .BorderWidth = 1
                .Shape.Value = shapeValue
                SetSolidBrushArgb(.Fill, fillColor)
            End If
        End With
    End Sub

    '******************************************************************************

    Public Sub ReleaseButton(ByRef targetButton As Button, ByRef textLine As PlotStructures.TextLineStructure)

        With targetButton
        End With

    End Sub

    '******************************************************************************

    Public Function CreateTextLine(ByVal active As Integer, ByVal text As String, ByVal fontSize As Integer, ByVal textColor As Color, ByVal fontName As String, ByVal bold As Integer, ByVal italics As Integer, ByVal underline As Integer, ByVal rotation As Integer, ByVal hortAlign As Integer, ByVal vertAlign As Integer, ByVal marginAbove As Integer, ByVal marginBelow As Integer, ByVal transparency As Integer) As PlotStructures.TextLineStructure

        ' create and return a textline given parameters

        With CreateTextLine
            ' The function's name is the return variable, so the result starts from a default
            ' structure and only the fields set below are filled in.
            .Active = active
            .Text = text
            .Color = textColor.ToArgb
            .HortAlign = hortAlign
            .VertAlign = vertAlign
            .Rotation = rotation
            .MarginAbove = marginAbove
            .MarginBelow = marginBelow
            .Transparency = transparency
            .Font.Bold = bold
            .Font.Italics = italics
            .Font.Underline = underline
            .Font.FontName = fontName
            .Font.Size = fontSize
        End With
    End Function

    '******************************************************************************

    Public Sub UpdateTextLine(ByRef textLine As PlotStructures.TextLineStructure, ByVal active As Integer, ByVal text As String, ByVal fontSize As Integer, ByVal textColor As Color, ByVal fontName As String, ByVal bold As Integer, ByVal italics As Integer, ByVal underline As Integer, ByVal rotation As Integer, ByVal hortAlign As Integer, ByVal vertAlign As Integer, ByVal marginAbove As Integer, ByVal marginBelow As Integer)

        ' set the values of a textline given parameters

        With textLine
            ' Unlike CreateTextLine, this doesn't touch Transparency, so the text line keeps
            ' whatever transparency it already had.
            .Active = active
            .Text = text
            .Color = textColor.ToArgb
            .Rotation = rotation
            .HortAlign = hortAlign
            .VertAlign = vertAlign
            .MarginAbove = marginAbove
            .MarginBelow = marginBelow
            .Font.Bold = bold
            .Font.Italics = italics
            .Font.Underline = underline
            .Font.FontName = fontName
            .Font.Size = fontSize
        End With
    End Sub

    '******************************************************************************

    Public Sub RenderTickmarkPreview(ByVal axis As Integer, ByRef previewButton As Button, ByRef lineGroups As PlotStructures.LineGroupsStructure, ByRef tickmark As PlotStructures.TickmarkStructure)

        ' set pict to tickmark example

        Dim previewBitmap As New Bitmap(previewButton.Width, previewButton.Height)
        DrawTickmark(axis, previewButton.Width, previewButton.Height, lineGroups, tickmark, previewBitmap)
        ' The old image is saved and disposed only after the new bitmap is on the button, so the
        ' button never shows a disposed image.
        Dim oldImage As Image = previewButton.Image
        previewButton.Image = previewBitmap
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    '******************************************************************************

    Public Sub SetTickmarkProperties(ByVal active As Integer, ByVal width As Integer, ByVal length As Integer, ByVal position As Integer, ByVal tickColor As Color, ByRef tickmark As PlotStructures.TickmarkStructure)

        With tickmark
            .Active = active
            .Width = width
            .Length = length
            .Position = position
        End With
        ' Color goes into the TickFill brush rather than a plain field, so it is set through
        ' SetSolidBrush after the With block.
        SetSolidBrush(tickmark.TickFill, tickColor)
    End Sub

    '******************************************************************************

    Public Sub InitializeSymbolDefaults(ByRef symbol As PlotStructures.SymbolStructure)

        ' clear symbol settings

        With symbol
            .Version = 1
            .Radius = Globals.DefaultRadius
            .FillTransparency = 0
            .FontSize = 10
            .PcntSize = 100
            .Shape.Value = -3
            .Shape.FontName = StringTable.GetResourceString(2083)
            .Shape.Text = ""
            .BorderColor = Color.LightGray
            .BorderColorTransparency = 0
            .BorderWidth = 1
            SetSolidBrush(.Fill, Color.LightGray)
        End With
    End Sub

    '******************************************************************************

    Public Function DoubleToStringOrEmpty(ByVal value As Double) As String

        ' -1.7E+308 is the missing-value marker returned by ParseAbsoluteNumber; it shows as an
        ' empty string, and any other value goes through CStr.
        If value = -1.7E+308 Then
            Return ""
        Else
            Return CStr(value)
        End If

    End Function

    '******************************************************************************

    Public Function ToSignedWord(ByVal value As Integer) As Integer
        ' Values up to 65535 come back unchanged; larger ones become negative by their excess, for
        ' example 65540 gives -(65540 - 65535) = -5.
        ToSignedWord = If(value <= 65535, value, -(value - 65535))
    End Function

    '******************************************************************************

    Public Function ParseAbsoluteNumber(ByVal text As String) As Double

        ' return absolute double value of string; if String is null or non-numeric then return the missing value

        ParseAbsoluteNumber = If(IsNumeric(text), Math.Abs(CDbl(text)), -1.7E+308)

    End Function

    '******************************************************************************

    Public Function ParsePositiveInt(ByVal text As String) As Integer

        Dim number As Double

        ' return integer value of string
        ' if String is null or non-numeric then return integer value of zero

        If IsNumeric(text) Then
            ' Values from 0 to 2000000000 are converted with CInt, which rounds half to even (2.5
            ' gives 2, 3.5 gives 4). Negative or larger values give 0, the same result as
            ' non-numeric text.
            number = CDbl(text)
            ParsePositiveInt = If(number >= 0 And number <= 2000000000.0, CInt(number), 0)
        Else
            ParsePositiveInt = 0
        End If

    End Function

    '******************************************************************************

    Public Function ParseSignedInt(ByVal text As String) As Integer

        Dim number As Double

        ' return integer value of string
        ' if String is null or non-numeric then return integer value of zero

        If IsNumeric(text) Then
            ' Same as ParsePositiveInt but the accepted range is symmetric, -2000000000 to
            ' 2000000000; anything outside gives 0.
            number = CDbl(text)
            ParseSignedInt = If(number >= -2000000000.0 And number <= 2000000000.0, CInt(number), 0)
        Else
            ParseSignedInt = 0
        End If

    End Function

    '******************************************************************************

    Public Sub EditTickmarks(ByRef caption As String, ByVal axis As Integer, ByRef previewButton As Button, ByRef lineGroups As PlotStructures.LineGroupsStructure, ByRef tickmark As PlotStructures.TickmarkStructure)

        ' init variables
        With My.Forms.TickmarksFrm
            ' The form gets deep copies, so edits made in the dialog cannot reach the caller's
            ' structures unless they are accepted.
            .CaptionText = StringTable.GetResourceString(260335) + caption
            .Axis = axis
            .LineGroups = CType(DataFileUtils.DeepClone(lineGroups), PlotStructures.LineGroupsStructure)
            .Tickmark = CType(DataFileUtils.DeepClone(tickmark), PlotStructures.TickmarkStructure)
        End With

        ' get tickmark data from user

        My.Forms.TickmarksFrm.ShowDialog()
        ' On cancel, tickmark and the preview button are left as they were.
        If Not My.Forms.TickmarksFrm.Cancelled Then
            ' store returned values
            With My.Forms.TickmarksFrm
                ' Only the tickmark is copied back; lineGroups was sent to the form for display
                ' and is not read back.
                tickmark = CType(DataFileUtils.DeepClone(.Tickmark), PlotStructures.TickmarkStructure)
            End With
            ' set pict to tickmark example
            RenderTickmarkPreview(axis, previewButton, lineGroups, tickmark)
        End If

        ' After Dispose, the next use of My.Forms.TickmarksFrm creates a fresh default instance,
        ' so no state carries over between calls.
        My.Forms.TickmarksFrm.Dispose()

    End Sub

    '******************************************************************************

    Public Function GetLineFormat(ByVal index As Integer, ByVal lineGroups As PlotStructures.LineGroupsStructure, ByVal symbolGroups As PlotStructures.SymbolGroupsStructure) As PlotStructures.LineFormatStructure

        ' get line format based on type line ie same, select, normal
        '*** sets graph symbol fill, line border accordingly

        With GetLineFormat

            ' FillType 0 uses the group's own fill, 1 uses group 0, and 2 uses the symbol group at
            ' the same index. Any other value leaves Fill at its default.
            Select Case lineGroups.Group(index).FillType
                ' patch #373 fill should use blank or group(0) pattrn for color selections.
                Case 0 ' normal
                    .Fill = CType(DataFileUtils.DeepClone(lineGroups.Group(index).Fill), PlotStructures.FillStructure)
                Case 1 ' same
                    .Fill = CType(DataFileUtils.DeepClone(lineGroups.Group(0).Fill), PlotStructures.FillStructure)
                Case 2 ' by point
                    .Fill = CType(DataFileUtils.DeepClone(symbolGroups.Group(index).Fill), PlotStructures.FillStructure)
            End Select
            ' TransparencyType 0 means the group's own value; any nonzero value falls back to
            ' group 0.
            If lineGroups.Group(index).TransparencyType = 0 Then
                .Transparency = lineGroups.Group(index).Transparency
            Else
                .Transparency = lineGroups.Group(0).Transparency
            End If
            ' Style is resolved before Width because the width assignment below overwrites
            ' Style.Width. For example, StyleType 1 with WidthType 0 gives group 0's style with
            ' this group's own width.
            If lineGroups.Group(index).StyleType = 0 Then
                .Style = CType(DataFileUtils.DeepClone(lineGroups.Group(index).Style), PlotStructures.LineStyleStructure)
            Else
                .Style = CType(DataFileUtils.DeepClone(lineGroups.Group(0).Style), PlotStructures.LineStyleStructure)
            End If
            If lineGroups.Group(index).WidthType = 0 Then
                .Style.Width = lineGroups.Group(index).Style.Width
            Else
                .Style.Width = lineGroups.Group(0).Style.Width
            End If
        End With

    End Function

End Module
