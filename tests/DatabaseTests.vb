Public Class DatabaseTests
    Implements IClassFixture(Of SqlServerFixture)

    Public Sub New()
        File.Delete(SqlServerFixture.DatabaseFile(general.APPDB))
    End Sub

    <Fact>
    Public Sub CreatePipDBThenTablesLeaveTheDatabaseWithItsTables()
        CreatePipDB()
        Assert.Equal("", RunJob("tables"))
        Assert.Equal({"ChurchDetails", "Group_UserRights", "User", "UserGroup"}, SqlServerFixture.Query("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' ORDER BY name"))
    End Sub

    <Fact>
    Public Sub CreatingADatabaseThatExistsThrowsSqlServersMessage()
        CreatePipDB()
        Dim fault = Assert.Throws(Of ApplicationException)(Sub() CreatePipDB())
        Assert.Contains("Database 'CASHTRACKERTITHEACCOUNTS' already exists", fault.InnerException.Message)
    End Sub

    <Fact>
    Public Sub ABatchThatSqlRejectsIsReportedAsApplicationException()
        CreatePipDB()
        RunJob("tables")
        Dim output As String = RunJob("tables")
        Assert.Contains("System.ApplicationException", output)
        Assert.Contains("There is already an object named 'UserGroup' in the database.", output)
    End Sub
End Class
