Public Class StartTests

    <Fact>
    Public Sub Placeholder()
        Assert.Equal("&H273794", GroupSequential.StringTable.GetResourceString(273794))
    End Sub

End Class
