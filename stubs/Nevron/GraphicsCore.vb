' Stand-in for the Nevron graphics core (outside library not served here): sizes, image formats, fill, stroke and text styles.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Nevron.GraphicsCore

    Public Class NSize
        Public Width As Integer
        Public Height As Integer

        Public Sub New(width As Integer, height As Integer)
            Me.Width = width
            Me.Height = height
        End Sub
    End Class

    ''' <summary>Dots per inch of an exported image.</summary>
    Public Class NResolution
        Public DpiX As Single
        Public DpiY As Single

        Public Sub New(dpiX As Single, dpiY As Single)
            Me.DpiX = dpiX
            Me.DpiY = dpiY
        End Sub
    End Class

    Public MustInherit Class NImageFormat
        Friend MustOverride ReadOnly Property Format As ImageFormat
    End Class

    Public Class NPngImageFormat
        Inherits NImageFormat

        Friend Overrides ReadOnly Property Format As ImageFormat
            Get
                Return ImageFormat.Png
            End Get
        End Property
    End Class

    Public MustInherit Class NFillStyle
        ''' <summary>Colour standing for the fill (legend swatches, shading).</summary>
        Public MustOverride ReadOnly Property MainColor As Color
        Friend MustOverride Function CreateBrush(bounds As RectangleF, shade As Func(Of Color, Color)) As Brush
    End Class

    Public Class NColorFillStyle
        Inherits NFillStyle
        Public Color As Color

        Public Sub New(color As Color)
            Me.Color = color
        End Sub

        Public Overrides ReadOnly Property MainColor As Color
            Get
                Return Color
            End Get
        End Property

        Friend Overrides Function CreateBrush(bounds As RectangleF, shade As Func(Of Color, Color)) As Brush
            Return New SolidBrush(shade(Color))
        End Function
    End Class

    ''' <summary>Linear gradient from BeginColor to EndColor at the given angle in degrees.</summary>
    Public Class NGradientFillStyle
        Inherits NFillStyle
        Public BeginColor As Color
        Public EndColor As Color
        Public Angle As Single

        Public Sub New(beginColor As Color, endColor As Color, Optional angle As Single = 90)
            Me.BeginColor = beginColor
            Me.EndColor = endColor
            Me.Angle = angle
        End Sub

        Public Overrides ReadOnly Property MainColor As Color
            Get
                Return BeginColor
            End Get
        End Property

        Friend Overrides Function CreateBrush(bounds As RectangleF, shade As Func(Of Color, Color)) As Brush
            If bounds.Width < 1 OrElse bounds.Height < 1 Then Return New SolidBrush(shade(BeginColor))
            Return New LinearGradientBrush(bounds, shade(BeginColor), shade(EndColor), Angle)
        End Function
    End Class

    Public Class NStrokeStyle
        Public Width As Single = 1
        Public Color As Color = Color.Black
        Public Pattern As DashStyle = DashStyle.Solid
        Public Visible As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(width As Single, color As Color)
            Me.Width = width
            Me.Color = color
        End Sub

        Friend Function CreatePen(scale As Single) As Pen
            Return New Pen(Color, Math.Max(Width * scale, 0.5F)) With {.DashStyle = Pattern}
        End Function
    End Class

    Public Class NTextStyle
        Public Font As Font
        Public Color As Color = Color.Black

        Public Sub New()
            Font = New Font("Arial", 9)
        End Sub

        Public Sub New(font As Font, color As Color)
            Me.Font = font
            Me.Color = color
        End Sub
    End Class

End Namespace
