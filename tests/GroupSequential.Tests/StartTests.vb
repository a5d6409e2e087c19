Public Class StartTests

    <Fact>
    Public Sub Placeholder()
        Assert.Equal("(273794)", GroupSequential.StringTable.GetResourceString(273794))
    End Sub

End Class
