Public Class MathematischesTests

    <Fact>
    Public Sub Platzhalter()
        Assert.True(True)
    End Sub

End Class
