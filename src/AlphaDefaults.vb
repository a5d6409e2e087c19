''' <summary>Alpha values a trial copy puts in place of the user's entries.</summary>
Friend NotInheritable Class AlphaDefaults

    Friend NotInheritable Class Trial
        ''' <summary>The alpha of the Williams test in a trial copy.</summary>
        Friend Const WilliamsAlpha As Double = 0.005
    End Class

End Class
