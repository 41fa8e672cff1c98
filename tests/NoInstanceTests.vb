Public Class NoInstanceTests
    <Fact>
    Public Sub OpenDatabaseIsFalseWhenTheInstanceIsNotServed()
        Assert.False(OpenDatabase())
    End Sub
End Class
