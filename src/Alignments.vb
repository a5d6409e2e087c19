''' <summary>Power display modes under the name some procedures use (see ChartBuilder).</summary>
NotInheritable Class Alignments
    Public NotInheritable Class PowerDisplayModes
        Public Const High As ChartBuilder.PowerDisplayModes = ChartBuilder.PowerDisplayModes.High
        Public Const Standard As ChartBuilder.PowerDisplayModes = ChartBuilder.PowerDisplayModes.Standard
    End Class
End Class
