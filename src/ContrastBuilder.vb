''' <summary>
''' Contrast coefficients 1..count from the contrast text (preset or typed list).
''' </summary>
Module ContrastBuilder

    Public Sub SetContrast(ByRef contrastText As String, ByVal count As Double, ByRef coefficients() As Double, ByRef errorCode As Integer)
        PowerSeriesHelpers.ParseContrast(contrastText, count, coefficients, errorCode)
    End Sub

End Module
