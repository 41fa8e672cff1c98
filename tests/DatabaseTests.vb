Public Class DatabaseTests
    Implements IClassFixture(Of SqlServerFixture)

    Public Sub New()
        SqlClient.SqlConnection.ClearAllPools()
        File.Delete(SqlServerFixture.DatabaseFile(general.APPDB))
    End Sub

    <Fact>
    Public Sub InstallRunsEveryStepAndLeavesTheInitialData()
        Dim winDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(winDir, "Microsoft.NET", "Framework", "v2.0.50727"))
        Environment.SetEnvironmentVariable("WINDIR", winDir)
        Dim output As String = RunJob("install")
        Assert.Contains("Cash Tracker setup ran", output)
        For Each label As String In {"lblframework", "lblsqlserver", "welmelio_server", "welmelio_admin", "Initial_Database", "welmelio_converter"}
            Assert.Contains(label & " Lime False", output)
        Next
        Assert.True(Directory.Exists(Path.Combine(winDir, "Microsoft.NET", "Framework", "v4.0.30319")))
        Assert.Equal({"1|Admin|Group for administrators"}, SqlServerFixture.Query("SELECT ID, NameOfGroup, Remark FROM UserGroup"))
        Assert.Equal({"1|admin|admin"}, SqlServerFixture.Query("SELECT Group_ID, Username, Password FROM [User]"))
        Assert.Equal({"15|1"}, SqlServerFixture.Query("SELECT COUNT(*), MIN(Group_ID) * MAX(Group_ID) FROM Group_UserRights"))
    End Sub

    <Fact>
    Public Sub SaveKeepsTheCompanyDetailsAsTheOneChurchDetailsRow()
        CreatePipDB()
        RunJob("tables")
        For Each church As String() In {({"Grace Church", "Accra Central", "1 High Street"}), ({"Hope Church", "Kumasi", "2 Low Road"})}
            Using details As New CompanyDetails
                details.Show()
                details.txtchurchname.Text = church(0)
                details.txtbranchname.Text = church(1)
                details.txtbranchaddress.Text = church(2)
                details.cmdsave.PerformClick()
                Assert.False(details.Visible)
            End Using
            Assert.Equal({String.Join("|", church) & "|False"}, SqlServerFixture.Query("SELECT * FROM ChurchDetails"))
        Next
    End Sub

    <Fact>
    Public Sub CreatingADatabaseThatExistsThrowsSqlServersMessage()
        CreatePipDB()
        Dim fault = Assert.Throws(Of ApplicationException)(Sub() CreatePipDB())
        Assert.Contains("Database 'CASHTRACKERTITHEACCOUNTS' already exists", fault.InnerException.Message)
    End Sub
End Class
