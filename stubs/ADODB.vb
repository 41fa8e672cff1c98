' Stand-in for ADODB (the ADO library), which NuGet does not serve: only the connection string
' that CreateConnexion reads, empty on a new connection.
Namespace Global.ADODB
    Public Class Connection
        Public Property ConnectionString As String = ""
    End Class
End Namespace
