' Serves the SQLEXPRESS instance through the service of the program's copy of its stand-in, for the
' tests of a class; ends it after them.
Public Class SqlServerFixture
    Implements IDisposable

    Private ReadOnly server As Process

    Public Sub New()
        server = Process.Start(New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DatabaseInstall", "SilentExpressInstall.exe"), "/service") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Its first line says that it serves the instance, or that the instance is served already.
        server.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' The file of a database, in the Data folder under the instance's registered SQLPath.
    ''' </summary>
    Public Shared Function DatabaseFile(ByVal name As String) As String
        Return Path.Combine(database.GetSqlDataDirectory(), "Data", name & ".db")
    End Function

    Public Shared Function Query(ByVal sql As String) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DatabaseFile(general.APPDB) & ";Version=3")
            connection.Open()
            Using reader = New Mono.Data.Sqlite.SqliteCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                End While
            End Using
        End Using
        Return rows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.WaitForExit()
        ' The connections kept for reuse ended with the instance.
        SqlClient.SqlConnection.ClearAllPools()
    End Sub
End Class
