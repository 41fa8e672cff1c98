' Stand-in for OLE DB with the provider SQLOLEDB (System.Data.OleDb), which Mono leaves
' unimplemented: only the types and members the program uses. As SQLOLEDB does, it speaks TDS to
' the instance that Data Source names, here through SqlClient: the connection string's Data
' Source, Initial Catalog and Integrated Security become SqlClient's, its other OLE DB keywords
' are left aside, and the ? markers are bound in order to the parameters added.
Imports System.Data.SqlClient

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend oConnection As SqlConnection

        Public Property ConnectionString As String

        Public Sub Open()
            Dim oOleDb As New Common.DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim oSql As New SqlConnectionStringBuilder
            For Each sKey As String In {"Data Source", "Initial Catalog", "Integrated Security"}
                If oOleDb.ContainsKey(sKey) Then oSql(sKey) = oOleDb(sKey)
            Next
            oConnection = New SqlConnection(oSql.ConnectionString)
            Try
                oConnection.Open()
            Catch ex As SqlException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            oConnection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Dim oCommand As New SqlCommand With {.Connection = Connection.oConnection, .CommandType = CommandType}
            Dim oText As New Text.StringBuilder
            Dim bQuoted As Boolean = False
            ' Each ? outside a quoted literal becomes @p1, @p2, ... with the parameters' values in turn.
            For Each chText As Char In CommandText
                If chText = "'"c Then bQuoted = Not bQuoted
                If chText = "?"c AndAlso Not bQuoted Then
                    oCommand.Parameters.AddWithValue("@p" & (oCommand.Parameters.Count + 1), Parameters(oCommand.Parameters.Count))
                    oText.Append("@p" & oCommand.Parameters.Count)
                Else
                    oText.Append(chText)
                End If
            Next
            oCommand.CommandText = oText.ToString()
            Try
                Return New OleDbDataReader(oCommand.ExecuteReader())
            Catch ex As SqlException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The values added, in order; OLE DB binds by position, so the names are not kept.
    ''' </summary>
    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(ByVal sName As String, ByVal oValue As Object)
            Add(oValue)
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly oReader As SqlDataReader

        Friend Sub New(ByVal oReader As SqlDataReader)
            Me.oReader = oReader
        End Sub

        Public Function Read() As Boolean
            Return oReader.Read()
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return oReader.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As Object
            Get
                Return oReader(sName)
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return oReader.IsClosed
            End Get
        End Property

        Public Sub Close()
            oReader.Close()
        End Sub
    End Class

    Public Class OleDbTransaction
    End Class

    Public Class OleDbException
        Inherits Exception

        Friend Sub New(ByVal sMessage As String, ByVal oInner As Exception)
            MyBase.New(sMessage, oInner)
        End Sub
    End Class
End Namespace
