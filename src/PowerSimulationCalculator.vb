Module PowerSimulationCalculator

    Public Structure ExactTestState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ScenarioInput
        Dim Placeholder_ As Integer
    End Structure

End Module
