' Sets up, restores and queries the application's SQL Server database for the rest of the program.
' Server-level work (create, drop, restore, script loading) goes through BuildConnectionString and
' ExecuteSQL, where each call opens its own SqlClient connection; GetSqlDataDirectory reads the
' registry first and may set torvovan.general.sInstanceName for those calls. Everyday data work
' instead uses one shared OLE DB connection and command, which OpenDatabase creates and
' CloseDatabase releases. OpenDatabase must therefore run before InitializeId, GetANewId, SetAnId,
' the Initialize* seeders, LoadACheckedListview or GetGroupFromEstate, which set the shared
' command's text each time and close each reader before the next statement. Restore closes the
' shared connection, restores the database, then reopens the connection.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Reflection
Imports System.Data.OleDb


''' <summary>
''' Everything here is module-level. The shared connection, the command and sConnectionString exist
''' once for the whole process, and every caller sees the changes the others make.
''' </summary>
Friend Module database

    ''' <summary>
    ''' File-name template whose {0} is filled with torvovan.general.iInstance in DropDB and
    ''' CreatePipDB; with iInstance 3 the data file name becomes dbPIPT3_Data.MDF.
    ''' </summary>
    Private Const DB_LOG_FILE_NAME As String = "dbPIPT{0}_Log.LDF"
    Private Const DB_MAIN_FILE_NAME As String = "dbPIPT{0}_Data.MDF"

    ''' <summary>
    ''' Server-level statements connect to master, so the connection issuing a DROP, CREATE or
    ''' RESTORE is not itself using the database being replaced.
    ''' </summary>
    Private Const MASTERDB As String = "master"
    ''' <summary>
    ''' Registry value read under an instance's Setup key; it holds the instance's data root, to
    ''' which callers append "\Data\".
    ''' </summary>
    Private Const SQL_DATA_ROOT As String = "SQLPath"
    Private Const SQL_DATA_PATH As String = "SQLPath"

    ''' <summary>
    ''' Template for SQL Server login mode: {0} is the server, {1} the database and {2} the
    ''' password, with the login fixed to sa.
    ''' </summary>
    Private Const CONNECTSTRING_STANDARD As String = "Server={0};Database={1};User ID=sa;Password={2}"


    ''' <summary>
    ''' Holds the last master connection string built by Restore, DropDB or CreatePipDB;
    ''' OpenDatabase declares a local of the same name and does not read this field.
    ''' </summary>
    Private sConnectionString As String
    '  All user account database operations
    '  are enclosed within a transaction.
    Public odtMyTransaction As OleDbTransaction

    ''' <summary>
    ''' Shared OLE DB connection, opened by OpenDatabase and set to Nothing by CloseDatabase; every
    ''' query helper below runs on it through ocmMyOleDBCommand.
    ''' </summary>
    Public myOleBDConnexion As OleDbConnection
    ''' <summary>
    ''' Single command object reused by all helpers. Its parameters and open reader carry over
    ''' between calls, so each helper sets CommandText itself, clears Parameters where it binds
    ''' values, and closes its reader before issuing another statement.
    ''' </summary>
    Public ocmMyOleDBCommand As OleDbCommand
    ''' <summary>
    ''' Contains no format items, so the String.Format call in CreatePipDB returns this text
    ''' unchanged whatever array it is given.
    ''' </summary>
    Private Const DB_BASE_INSTALL As String = "CREATE DATABASE [CASHTRACKERTITHEACCOUNTS]"
    ''' <summary>
    ''' OLE DB connection string used by OpenDatabase, with Windows authentication against the
    ''' SQLEXPRESS instance on this machine. The machine name is concatenated when the module's
    ''' fields are initialised, so changing torvovan.general.sMachineName afterwards does not alter
    ''' it.
    ''' </summary>
    Private CONNECTSTRING_VS As String = "Provider=SQLOLEDB.1;Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=CASHTRACKERTITHEACCOUNTS;Data Source=" + torvovan.general.sMachineName + "\SQLEXPRESS;Use Procedure for Prepare=1;Auto Translate=True;Packet Size=4096;Workstation ID={2};Use Encryption for Data=False;Tag with column collation when possible=False"


    ''' <summary>
    ''' Chooses which template BuildConnectionString formats.
    ''' </summary>
    Public Enum SecurityMode
        smWindowsIntegrated
        smStandard
    End Enum

    ''' <summary>
    ''' Formats the SqlClient connection string for the chosen mode. In standard mode a Nothing
    ''' password becomes empty and all three arguments are used. In integrated mode the template
    ''' already carries the server, so Server is passed but has no slot, and only DB lands in {1}:
    ''' BuildConnectionString("X", "master", "", smWindowsIntegrated) gives
    ''' "Server=&lt;machine&gt;\SQLEXPRESS;Database=master;Trusted_Connection=True". A LoginMode
    ''' outside the two cases returns Nothing.
    ''' </summary>
    Public Function BuildConnectionString(ByVal Server As String, ByVal DB As String, ByVal Password As String, ByVal LoginMode As SecurityMode) As String
        Select Case LoginMode
            Case SecurityMode.smStandard
                If Password Is Nothing Then Password = String.Empty
                Return String.Format(CONNECTSTRING_STANDARD, Server, DB, Password)
            Case SecurityMode.smWindowsIntegrated
                Return String.Format(CONNECTSTRING_INTEGRATED, Server, DB)
        End Select
    End Function

    ''' <summary>
    ''' Integrated-security template. Only {1} is a format item; the server is this machine's
    ''' SQLEXPRESS instance, fixed when the module's fields are initialised.
    ''' </summary>
    Private CONNECTSTRING_INTEGRATED As String = "Server=" + torvovan.general.sMachineName + "\SQLEXPRESS;Database={1};Trusted_Connection=True"

    ''' <summary>
    ''' Finds the SQL Server data root in HKLM, asking the user before each fallback. It tries the
    ''' Setup key of the instance named by MSDEINSTANCENAME first. If that is missing and the user
    ''' agrees, it tries the SQLEXPRESS instance. If that is missing too and the user agrees again,
    ''' it tries the default instance, mapping MSSQLSERVER under Instance Names\SQL to its registry
    ''' folder. It returns Nothing when the user declines or nothing is found; any exception is
    ''' shown in a message box and the path found so far is returned.
    ''' </summary>
    Public Function GetSqlDataDirectory() As String
        Dim sMiscKey As String
        Dim sMDFPath As String = String.Empty
        Dim bIsMSDE As Boolean = False

        Try

            sMiscKey = String.Format("SOFTWARE\Microsoft\Microsoft SQL Server\{0}\Setup", torvovan.general.MSDEINSTANCENAME)
            sMDFPath = GetRegValue(Microsoft.Win32.Registry.LocalMachine, sMiscKey, SQL_DATA_ROOT)
            ' GetRegValue returns Nothing only when the key is absent. A key that exists without
            ' the SQLPath value raises an exception from .ToString, which lands in the Catch below
            ' instead of reaching these prompts.
            If sMDFPath Is Nothing Then
                If MessageBox.Show("MSDE not found. Do you want to try to connect to a SQLEXPRESS Database ?", "Database engine connection.", MessageBoxButtons.YesNo) = DialogResult.Yes Then bIsMSDE = True
            End If
            If bIsMSDE Then
                bIsMSDE = False
                sMiscKey = "SOFTWARE\Microsoft\Microsoft SQL Server\SQLEXPRESS\Setup"
                sMDFPath = GetRegValue(Microsoft.Win32.Registry.LocalMachine, sMiscKey, SQL_DATA_ROOT)
                If sMDFPath Is Nothing Then
                    If MessageBox.Show("SQLEXPRESS not found. Do you want to try to connect to a SQL SERVER Database ?", "Database engine connection.", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        bIsMSDE = True
                        ' The SQL value under Instance Names maps an instance name to its registry
                        ' folder name, and that folder is then used to build the instance's Setup
                        ' key path.
                        sMiscKey = "SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL"
                        sMDFPath = GetRegValue(Microsoft.Win32.Registry.LocalMachine, sMiscKey, "MSSQLSERVER")
                        If sMDFPath Is Nothing Then
                        Else
                            sMiscKey = "SOFTWARE\Microsoft\Microsoft SQL Server\" & sMDFPath & "\Setup"
                            sMDFPath = GetRegValue(Microsoft.Win32.Registry.LocalMachine, sMiscKey, SQL_DATA_ROOT)
                        End If
                    Else

                    End If
                Else
                    ' The SQLEXPRESS key was found, so later master connections name this instance
                    ' as their server.
                    torvovan.general.sInstanceName = torvovan.general.sMachineName & "\SQLEXPRESS"
                End If
            Else
                ' Reached both when the first key was found and when the user declined the first
                ' prompt, so sInstanceName is set even when the method returns Nothing. When the
                ' SQLEXPRESS key is also missing, sInstanceName is left unchanged.
                torvovan.general.sInstanceName = torvovan.general.sMachineName & "\SQLEXPRESS"
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Callers append "\Data\" directly; a Nothing result concatenates as empty and yields just
        ' "\Data\".
        Return sMDFPath
    End Function

    ''' <summary>
    ''' Returns the named value as text, or Nothing when the subkey does not exist. The subkey is
    ''' closed in Finally on every path, and exceptions propagate to the caller.
    ''' </summary>
    Private Function GetRegValue(ByVal Root As Microsoft.Win32.RegistryKey, ByVal Key As String, ByVal ValueName As String) As String
        Dim oKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            oKey = Root.OpenSubKey(Key)
            If Not (oKey Is Nothing) Then
                Return oKey.GetValue(ValueName).ToString
            End If
        Finally
            If Not (oKey Is Nothing) Then
                oKey.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the named Windows service is running, starting it when needed and polling once a
    ''' second until it reports Running. It returns True or throws ApplicationException, never
    ''' False. An InvalidOperationException and a Win32Exception each get their own message, with
    ''' the original error as inner exception.
    ''' </summary>
    Public Function ValidateService(ByVal MSDEINSTANCENAME As String) As Boolean
        Dim scServer As ServiceProcess.ServiceController
        Try
            ' The constructor does not check that the service exists; a missing service only
            ' surfaces when Status is read below.
            scServer = New ServiceController(MSDEINSTANCENAME)
        Catch ex As System.Exception
            Throw ex
        End Try
        Try

            If Not (scServer Is Nothing) Then
                'Service is stopped, start it
                If (scServer.Status <> ServiceProcess.ServiceControllerStatus.Running) Then
                    scServer.Start()
                    Dim StartedDateTime As DateTime = System.DateTime.Now()

                    ' Status is a cached snapshot, so the Refresh after each one-second sleep is
                    ' what lets the loop see the service change state.
                    While (scServer.Status <> ServiceProcess.ServiceControllerStatus.Running)
                        System.Threading.Thread.Sleep(1000)
                        scServer.Refresh()

                        If (scServer.Status <> ServiceProcess.ServiceControllerStatus.Running) Then
                            Dim CheckTime As DateTime = System.DateTime.Now()
                            Dim ElapsedTime As TimeSpan = CheckTime.Subtract(StartedDateTime)

                            ' The wait is abandoned once the elapsed time's Seconds component
                            ' reaches 40, about forty one-second polls after Start.
                            If (ElapsedTime.Seconds >= 40) Then
                                Throw New ApplicationException(String.Format("Impossible de démarrer le service nommé {0}.", MSDEINSTANCENAME))
                            End If
                        End If
                    End While
                End If
            End If
        Catch ex As InvalidOperationException
            Throw New ApplicationException(String.Format("Le moteur MSDE session {0} n'a pu être démarré. Application arrétée.", MSDEINSTANCENAME), ex)
        Catch ex As System.ComponentModel.Win32Exception
            Throw New ApplicationException(String.Format("Une erreur WIN32 est apparue pendant le démarrage de l'instance MSDE {0}. Application arrétée.", MSDEINSTANCENAME), ex)
        Catch ex As System.Exception
            ' This also catches the timeout ApplicationException thrown inside the loop, so a
            ' timeout reaches the caller with this generic message and no inner exception.
            Throw New ApplicationException("Erreur inconnue dans le module ValidateService")
        Finally
            ' Disposes the controller whether the service started, timed out or failed.
            scServer.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Stops the named service if it is running, then polls once a second with Refresh until its
    ''' status is anything other than Running, so it can return while the service is still
    ''' StopPending. Like ValidateService, it returns True or throws ApplicationException and gives
    ''' up after the same 40-second wait.
    ''' </summary>
    Public Function InvalidateService(ByVal MSDEINSTANCENAME As String) As Boolean
        Dim scServer As ServiceProcess.ServiceController
        Try
            scServer = New ServiceController(MSDEINSTANCENAME)
        Catch ex As System.Exception
            Throw ex
        End Try
        Try

            If Not (scServer Is Nothing) Then
                'Service is running, stop it

                If (scServer.Status = ServiceProcess.ServiceControllerStatus.Running) Then
                    scServer.Stop()
                    Dim StartedDateTime As DateTime = System.DateTime.Now()
                    While (scServer.Status = ServiceProcess.ServiceControllerStatus.Running)
                        System.Threading.Thread.Sleep(1000)
                        scServer.Refresh()

                        If (scServer.Status = ServiceProcess.ServiceControllerStatus.Running) Then
                            Dim CheckTime As DateTime = System.DateTime.Now()
                            Dim ElapsedTime As TimeSpan = CheckTime.Subtract(StartedDateTime)

                            If (ElapsedTime.Seconds >= 40) Then
                                Throw New ApplicationException(String.Format("Impossible d'arréter le service nommé {0}.", MSDEINSTANCENAME))
                            End If
                        End If
                    End While
                End If
            End If

        Catch ex As InvalidOperationException
            Throw New ApplicationException(String.Format("Le moteur MSDE session {0} n'a pu être démarré. Application arrétée.", MSDEINSTANCENAME), ex)
        Catch ex As System.ComponentModel.Win32Exception
            Throw New ApplicationException(String.Format("Une erreur WIN32 est apparue pendant le démarrage de l'instance MSDE {0}. Application arrétée.", MSDEINSTANCENAME), ex)
        Catch ex As System.Exception
            ' As in ValidateService, this also catches the timeout exception from the loop and
            ' replaces it with this message.
            Throw New ApplicationException("Erreur inconnue dans le module ValidateService")
        Finally
            scServer.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Replaces the application database with the content of the backup device PIPTBackup. It first
    ''' calls GetSqlDataDirectory, which may prompt and set torvovan.general.sInstanceName. It then
    ''' closes the shared OLE DB connection so the application holds no connection in the database
    ''' being replaced. All statements run on fresh connections to master. It returns True when one
    ''' of up to five RESTORE attempts succeeds and False otherwise, and reopens the shared
    ''' connection before returning in either case.
    ''' </summary>
    Public Function Restore(ByVal dtCurrentId As Date) As Boolean
        Dim bStatus As Boolean

        'get setup datadirectory
        Dim Path As String = database.GetSqlDataDirectory

        Dim sSQLText As String
        Dim sPPPath As String = Path & "\Data\"

        ' CloseDatabase reports a missing connection in a message box rather than throwing, so
        ' Restore continues even when nothing was open.
        Call CloseDatabase()

        sConnectionString = BuildConnectionString(torvovan.general.sInstanceName, MASTERDB, String.Empty, SecurityMode.smWindowsIntegrated)

        ' ExecuteSQL opens and closes a connection per call, so this USE does not carry over;
        ' later statements run in master because the connection string names it.
        sSQLText = "USE master;"
        Call ExecuteSQL(sConnectionString, sSQLText)
        ' ExecuteSQL wraps every failure as ApplicationException, so errors from both
        ' sp_dropdevice runs here, the inner one and the repeat after it, are swallowed and the
        ' method goes on.
        Try
            Try
                sSQLText = "EXEC sp_dropdevice 'PIPTBackup';"
                Call ExecuteSQL(sConnectionString, sSQLText)
            Catch ex As Exception

            End Try
            Call ExecuteSQL(sConnectionString, sSQLText)
        Catch ex As ApplicationException

        End Try
        ' WITH REPLACE lets the restore overwrite the existing database of the same name.
        sSQLText = String.Format("RESTORE DATABASE [{0}] FROM PIPTBackup WITH REPLACE;", torvovan.general.APPDB)


        '6.8.- (restore data)

        Dim j As Integer = 0
        ' Five attempts at most: j reaches 5 only when all five failed.
        While j < 5 AndAlso Not ExecuteRestore(sConnectionString, sSQLText)
            ' ExecuteRestore reports failure by returning False, so the next attempt starts at
            ' once with no delay between tries.
            j = j + 1
        End While

        sSQLText = "EXEC sp_dropdevice 'PIPTBackup';"

        ' This call is outside any Try. If dropping the device fails, the exception leaves Restore
        ' before OpenDatabase runs and the shared connection stays closed.
        Call ExecuteSQL(sConnectionString, sSQLText)

        ' If the third attempt succeeds, the loop stops with j = 2 and the result is True.
        If j = 5 Then
            'Panique en Ngazidjia !!!!
            bStatus = False
        Else
            bStatus = True
        End If
        ' OpenDatabase's own result is ignored, so True here means only that the restore
        ' succeeded.
        Call OpenDatabase()
        Return bStatus
    End Function

    ''' <summary>
    ''' Returns the ConnectionString of a newly created ADODB.Connection on which nothing has been
    ''' set; the object is dropped without being opened.
    ''' </summary>
    Public Function CreateConnexion() As String
        Dim oConn As ADODB.Connection

        oConn = New ADODB.Connection

        CreateConnexion = oConn.ConnectionString
        oConn = Nothing
    End Function


    ''' <summary>
    ''' Drops the named database if it exists, running the statement on master. The name is escaped
    ''' separately for its two roles: quotes are doubled for the N'...' literal and closing brackets
    ''' for the [..] identifier, so a'b]c becomes N'a''b]c' and [a'b]]c]. GetSqlDataDirectory runs
    ''' first and may prompt or set sInstanceName.
    ''' </summary>
    Public Sub DropDB(ByVal DatabaseName As String)
        Dim sSQLText As String
        sSQLText = String.Format("IF EXISTS (SELECT name FROM master.dbo.sysdatabases WHERE name = N'{0}') DROP DATABASE [{1}];", Replace(DatabaseName, "'", "''"), Replace(DatabaseName, "]", "]]"))
        Dim Path As String = database.GetSqlDataDirectory

        Dim sPPPath As String = Path & "\Data\"
        Dim sDBFiles() As String = New String() {sPPPath, String.Format(DB_MAIN_FILE_NAME, torvovan.general.iInstance.ToString), String.Format(DB_LOG_FILE_NAME, torvovan.general.iInstance.ToString), String.Format(torvovan.general.APPDB, torvovan.general.iInstance.ToString)}


        sConnectionString = BuildConnectionString(torvovan.general.sInstanceName, MASTERDB, String.Empty, SecurityMode.smWindowsIntegrated)
        ExecuteSQL(sConnectionString, sSQLText)
    End Sub

    ''' <summary>
    ''' Creates the application database by running DB_BASE_INSTALL on master. The file-name array
    ''' is passed to String.Format, but the statement has no format items, so the database name and
    ''' options are exactly those in the constant. GetSqlDataDirectory runs first and may prompt or
    ''' set sInstanceName.
    ''' </summary>
    Public Sub CreatePipDB()
        Dim sSQLText As String

        Dim Path As String = database.GetSqlDataDirectory

        Dim sPPPath As String = Path & "\Data\"
        Dim sDBFiles() As String = New String() {sPPPath, String.Format(DB_MAIN_FILE_NAME, torvovan.general.iInstance.ToString), String.Format(DB_LOG_FILE_NAME, torvovan.general.iInstance.ToString), String.Format(torvovan.general.APPDB, torvovan.general.iInstance.ToString)}
        sSQLText = String.Format(DB_BASE_INSTALL, sDBFiles)

        sConnectionString = BuildConnectionString(torvovan.general.sInstanceName, database.MASTERDB, String.Empty, SecurityMode.smWindowsIntegrated)
        Call ExecuteSQL(sConnectionString, sSQLText)

    End Sub

    ''' <summary>
    ''' Runs the table script from the Support folder under the startup path, batch by batch, on the
    ''' application database. Lines are collected, each prefixed with a newline, until a line whose
    ''' trimmed text is exactly "GO" (case-sensitive); that batch is then sent through ExecuteSQL
    ''' and the buffer is reset. "CREATE TABLE A (...)", "GO", "CREATE TABLE B (...)", "GO" makes
    ''' two ExecuteSQL calls. Text after the last GO line is not sent, and a failing batch throws
    ''' and stops the rest.
    ''' </summary>
    Public Sub CreatePipDBTables()
        Dim sFile As String = Application.StartupPath & "\Support\sqlserver\debug\RELEASE\LOG\menu.sql"
        Dim sSQString As String, sTemp As String, sConnString As String
        ' End terminates the whole application at once when the script is missing; no exception or
        ' message reaches the caller.
        If Not System.IO.File.Exists(sFile) Then End
        ' APPDB holds no {0}, so the instance number never changes the database name.
        sConnString = BuildConnectionString(torvovan.general.sInstanceName, torvovan.general.APPDB.Replace("{0}", torvovan.general.iInstance.ToString), String.Empty, SecurityMode.smWindowsIntegrated)

        ' Using closes the file also when a batch fails and ExecuteSQL throws.
        Using SR As System.IO.StreamReader = System.IO.File.OpenText(sFile)

            sTemp = SR.ReadLine
            While Not sTemp Is Nothing
                If sTemp.Trim().Equals("GO") Then
                    sSQString.Replace(ControlChars.NewLine, String.Empty)
                    ExecuteSQL(sConnString, sSQString)
                    ' Starts the next batch; the very first batch begins from Nothing, which
                    ' concatenates as empty.
                    sSQString = ""
                Else
                    sSQString = sSQString & ControlChars.NewLine & sTemp
                End If
                sTemp = SR.ReadLine
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Runs one statement on a new SqlClient connection and returns True. On failure it throws an
    ''' ApplicationException whose message carries the procedure name, connection string and SQL
    ''' text, with the original error as inner exception. It never returns False, so callers that
    ''' want to tolerate failure must catch.
    ''' </summary>
    Public Function ExecuteSQL(ByVal ConnectionString As String, ByVal SQLText As String) As Boolean
        Dim oCmd As SqlClient.SqlCommand = Nothing
        Dim oConnection As SqlClient.SqlConnection = Nothing

        Try
            oConnection = New SqlClient.SqlConnection(ConnectionString)
            oCmd = New SqlClient.SqlCommand(SQLText, oConnection)

            oConnection.Open()
            oCmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Erreur inattendue dans la procedure {0}<{1}><{2}>", "ExecuteSQL", ConnectionString, SQLText), ex)
        Finally
            ' Finally runs on success and on failure, releasing the command and the connection
            ' created for this one call.
            If Not (oCmd Is Nothing) Then
                oCmd.Dispose()
            End If
            If Not (oConnection Is Nothing) Then
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                    oConnection.Dispose()
                End If

            End If
        End Try
    End Function

    ''' <summary>
    ''' Same as ExecuteSQL, but it reports failure by returning False instead of throwing, which
    ''' lets Restore loop over attempts. The exception itself is discarded.
    ''' </summary>
    Private Function ExecuteRestore(ByVal ConnectionString As String, ByVal SQLText As String) As Boolean
        Dim oCmd As SqlClient.SqlCommand = Nothing
        Dim oConnection As SqlClient.SqlConnection = Nothing
        Dim bReturnStatus As Boolean = True
        Try
            oConnection = New SqlClient.SqlConnection(ConnectionString)
            oCmd = New SqlClient.SqlCommand(SQLText, oConnection)

            oConnection.Open()
            oCmd.ExecuteNonQuery()

            bReturnStatus = True

        Catch ex As Exception
            bReturnStatus = False
        Finally
            ' Runs in Finally, so the connection string and SQL text are written to the console
            ' after failed attempts too. The format has no {0}, so the "ExecuteSQL" argument does
            ' not appear.
            Console.WriteLine(String.Format("Procedure réussie : <{1}><{2}>", "ExecuteSQL", ConnectionString, SQLText))
            If Not (oCmd Is Nothing) Then
                oCmd.Dispose()
            End If
            If Not (oConnection Is Nothing) Then
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                    oConnection.Dispose()
                End If

            End If

        End Try
        Return bReturnStatus
    End Function


    ''' <summary>
    ''' Opens a new shared OLE DB connection from CONNECTSTRING_VS, attaches a new shared command to
    ''' it, and returns False on an OleDbException. In that case myOleBDConnexion holds an unopened
    ''' connection and ocmMyOleDBCommand keeps its previous value; other exception types propagate.
    ''' The local sConnectionString hides the module field, so the master string left by Restore is
    ''' not used here. Whether or not the open succeeded, it then records the server and database
    ''' names in torvovan.general.
    ''' </summary>
    Public Function OpenDatabase() As Boolean

        Dim sConnectionString As String = CONNECTSTRING_VS
        Dim sDBInfos() As String
        Dim i As Integer
        Dim bReturnStatus As Boolean

        If sConnectionString.Equals(String.Empty) Then
        End If
        Try
            myOleBDConnexion = New OleDbConnection
            myOleBDConnexion.ConnectionString = sConnectionString
            myOleBDConnexion.Open()
            ocmMyOleDBCommand = New OleDbCommand
            ocmMyOleDBCommand.Connection = myOleBDConnexion
            bReturnStatus = True
        Catch ex As OleDbException
            bReturnStatus = False
        End Try

        'Get values
        sDBInfos = sConnectionString.Split(";".ToCharArray())
        ' Takes the first ';'-separated part that starts exactly with "Data Source=" and has text
        ' after it, so "Data Source=PC1\SQLEXPRESS" gives mstrDBServerName "PC1\SQLEXPRESS". The
        ' match is case-sensitive and untrimmed, so a part with a leading space would be skipped.
        For i = 0 To sDBInfos.GetLength(0) - 1
            If sDBInfos(i).Length > "Data Source=".Length Then
                If sDBInfos(i).Substring(0, "Data Source=".Length).Equals("Data Source=") Then
                    torvovan.general.mstrDBServerName = sDBInfos(i).Substring("Data Source=".Length)
                    Exit For
                End If
            End If
        Next

        ' Uses the same substitution as CreatePipDBTables, so this name matches the database the
        ' script was run against.
        torvovan.general.mstrDataBaseName = torvovan.general.APPDB.Replace("{0}", torvovan.general.iInstance.ToString)

        Return bReturnStatus
    End Function

    ''' <summary>
    ''' Drops the command reference and closes the connection. If myOleBDConnexion is already
    ''' Nothing, as after a second call, the resulting exception is shown in a message box instead
    ''' of reaching the caller.
    ''' </summary>
    Public Sub CloseDatabase()
        'Close connections
        'Dispose of connections
        '
        Try
            ocmMyOleDBCommand = Nothing
            myOleBDConnexion.Close()
            myOleBDConnexion = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the id counter of every listed table in PIPT_Parametres to that table's current
    ''' highest id, then passes the marker "Done" to PutXMLString under Parameters/InitializeIds.
    ''' The calls run in order on the shared command, so OpenDatabase must have succeeded. An
    ''' exception in one table stops the rest, and the marker is not written.
    ''' </summary>
    Public Sub InitializeAllId()
        InitializeId("PIPT_Blocks_MaxId", "PIPT_Blocks", "BLO_BlockId")
        InitializeId("PIPT_Farms_MaxId", "PIPT_Farms", "FAR_FarmId")
        InitializeId("PIPT_Zones_MaxId", "PIPT_Zones", "ZON_ZoneId")
        InitializeId("PIPT_Groups_MaxId", "PIPT_Groups", "GRP_GroupId")
        InitializeId("PIPT_Soils_MaxId", "PIPT_Soils", "SOI_SoilId")
        InitializeId("PIPT_Persons_MaxId", "PIPT_Persons", "PES_PersonId")
        InitializeId("PIPT_PackhouseWorkers_MaxId", "PIPT_PackhouseWorkers", "PAW_PWId")
        InitializeId("PIPT_PackhouseTables_MaxId", "PIPT_PackhouseTables", "PTB_PackhouseTableId")
        InitializeId("PIPT_Clients_MaxId", "PIPT_Clients", "CLI_ClientId")
        InitializeId("PIPT_Orders_MaxId", "PIPT_Orders", "ORD_OrderId")
        InitializeId("PIPT_Inputs_MaxId", "PIPT_Inputs", "INP_InputId")
        InitializeId("PIPT_InputTypes_MaxId", "PIPT_InputTypes", "INY_InputTypeId")
        InitializeId("PIPT_Outputs_MaxId", "PIPT_Outputs", "OUT_OutputId")
        InitializeId("PIPT_Actions_MaxId", "PIPT_Actions", "ACT_ActionId")
        InitializeId("PIPT_ActionTypes_MaxId", "PIPT_ActionTypes", "ACY_ActionTypeId")
        InitializeId("PIPT_Warnings_MaxId", "PIPT_Warnings", "WAR_WarningId")
        InitializeId("PIPT_Models_MaxId", "PIPT_Models", "MOD_ModelId")
        InitializeId("PIPT_Campaigns_MaxId", "PIPT_Campaigns", "CAM_CampaignId")
        InitializeId("PIPT_Cycles_MaxId", "PIPT_Cycles", "CYC_CycleId")
        InitializeId("PIPT_CycleDetails_MaxId", "PIPT_CycleDetails", "CYD_CycleDetailId")
        InitializeId("PIPT_ActionFeedbackDetails_MaxId", "PIPT_ActionFeedbackDetails", "ACD_ActionFeedbackDetailId")
        InitializeId("PIPT_WarningEvents_MaxId", "PIPT_WarningEvents", "WAE_WarningEventId")
        InitializeId("PIPT_Routes_MaxId", "PIPT_Routes", "ROU_RouteId")
        InitializeId("PIPT_RouteFamilies_MaxId", "PIPT_RouteFamilies", "ROF_RouteFamilyId")
        InitializeId("PIPT_LogisticUnitTypes_MaxId", "PIPT_LogisticUnitTypes", "ULT_LogisticUnitTypeId")
        InitializeId("PIPT_LogisticUnits_MaxId", "PIPT_LogisticUnits", "ULO_LogisticUnitId")
        InitializeId("PIPT_LogisticUnitSubsets_MaxId", "PIPT_LogisticUnitSubsets", "ULS_LogisticUnitSubsetId")
        InitializeId("PIPT_TradeUnitTypes_MaxId", "PIPT_TradeUnitTypes", "UTT_TradeUnitTypeId")
        InitializeId("PIPT_TradeUnits_MaxId", "PIPT_TradeUnits", "UTR_TradeUnitId")
        InitializeId("PIPT_ConsumerUnitTypes_MaxId", "PIPT_ConsumerUnitTypes", "UCT_ConsumerUnitTypeId")
        InitializeId("PIPT_ConsumerUnits_MaxId", "PIPT_ConsumerUnits", "UCO_ConsumerUnitId")
        InitializeId("PIPT_ReceptionBatches_MaxId", "PIPT_ReceptionBatches", "BAT_BatchId")
        InitializeId("PIPT_HarvestUnitTypes_MaxId", "PIPT_HarvestUnitTypes", "UHT_HarvestUnitTypeId")
        InitializeId("PIPT_AllocatedHarvestUnits_MaxId", "PIPT_AllocatedHarvestUnits", "UHA_ReceptionBoxId")
        InitializeId("PIPT_Expeditions_MaxId", "PIPT_Expeditions", "EXP_ExpeditionId")
        InitializeId("PIPT_Rebuts_MaxId", "PIPT_Rebuts", "REB_RebutId")
        InitializeId("PIPT_Users_MaxId", "PIPT_Users", "USR_UserId")
        InitializeId("PIPT_UserProfiles_MaxId", "PIPT_UserProfiles", "PRF_ProfileId")
        InitializeId("PIPT_Reports_MaxId", "PIPT_Reports", "REP_ReportId")

        torvovan.general.PutXMLString("Parameters/InitializeIds", "Done")

    End Sub

    ''' <summary>
    ''' Rebuilds one counter row: it deletes the sKey row, reads MAX(sField) from sTable, and
    ''' inserts sKey with that maximum, returning it. If a table's highest id is 42, the row becomes
    ''' 42 and the next GetANewId returns 43. For an empty table MAX is NULL, the row becomes 0 and
    ''' the next id is 1. Table and column names are spliced into the text because identifiers
    ''' cannot be bound as parameters.
    ''' </summary>
    Public Function InitializeId(ByVal sKey As String, ByVal sTable As String, ByVal sField As String) As Long
        Dim sSQLText As String
        Dim odrReader As OleDbDataReader
        Dim lReturnValue As Long

        sSQLText = "DELETE FROM PIPT_Parametres WHERE PAR_Key = ?"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            .Parameters.Clear()
            ' OLE DB binds parameters by position to the ? markers, so this name is not used for
            ' matching; a Nothing key is sent as an empty string.
            .Parameters.AddWithValue("@PAR_Key", If(sKey, String.Empty))
            odrReader = .ExecuteReader
        End With
        ' A reader must be closed before the shared command can execute again, even for statements
        ' that return no rows.
        odrReader.Close()
        ocmMyOleDBCommand.Parameters.Clear()

        sSQLText = "SELECT MAX(" & sField & ") AS MaxValue FROM " & sTable
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        ' An aggregate query returns one row even on an empty table, so the DBNull check below is
        ' the path that yields 0 there.
        If Not odrReader.HasRows Then
            lReturnValue = 0
        Else
            odrReader.Read()
            If IsDBNull(odrReader("MaxValue")) Then
                lReturnValue = 0
            Else
                lReturnValue = CType(odrReader("MaxValue"), Long)
            End If
        End If
        odrReader.Close()

        ' The value is written into the SQL text as a number, while the key stays a bound
        ' parameter, added afresh after the clear above.
        sSQLText = "INSERT INTO PIPT_Parametres (PAR_Key, PAR_Value) VALUES (?, " & lReturnValue.ToString & ")"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            .Parameters.Clear()
            .Parameters.AddWithValue("@PAR_Key", If(sKey, String.Empty))
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        ocmMyOleDBCommand.Parameters.Clear()

        Return lReturnValue

    End Function
    ''' <summary>
    ''' Seeds a new database with an Admin group, an admin user in group 1, and 15 rights rows tying
    ''' UserRights_ID 1, 2, 3, 10 to 15, 20, 21, 26, 27, 36 and 37 to group 1. The later rows
    ''' hard-code Group_ID 1, so they expect the first insert to receive id 1, as on an empty table.
    ''' The statements are separate, so a failure part-way keeps the earlier rows, and a second run
    ''' repeats every insert. lReturnValue is never assigned, so it returns 0.
    ''' </summary>
    Public Function InitializeCashTracker() As Long
        Dim sSQLText As String
        Dim odrReader As OleDbDataReader
        Dim lReturnValue As Long


        'create first user group
        sSQLText = "INSERT INTO [UserGroup](NameOfGroup,Remark) values('Admin','Group for administrators')"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()

        ' create first Administrator user account
        sSQLText = "INSERT INTO [User](Group_ID,Username,Password) values(1,'admin','admin')"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()

        'create first Administrator user account rights
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(1,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(2,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(3,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(10,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(11,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(12,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(13,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(14,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(15,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(20,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(21,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(26,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(27,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(36,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        sSQLText = "INSERT INTO [Group_UserRights]( UserRights_ID, Group_ID) values(37,1)"

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()


        Return lReturnValue

    End Function

    ''' <summary>
    ''' Inserts one ChurchDetails row from the three bound values, with Deleted stored as the text
    ''' 'False'. A Nothing argument fails at its .ToString call before the insert runs. The
    ''' parameters are cleared afterwards for the next user of the shared command. Returns 0, since
    ''' lReturnValue is never set.
    ''' </summary>
    Public Function InitializeChurch(ByVal sChurchName As String, ByVal sBranchName As String, ByVal sBranchAddress As String) As Long

        Dim sSQLText As String
        Dim odrReader As OleDbDataReader
        Dim lReturnValue As Long

        sSQLText = "INSERT INTO ChurchDetails (Church_Name, Branch_Name, Branch_Address, Deleted) VALUES (?, ?, ?, 'False')"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            .Parameters.Clear()
            .Parameters.AddWithValue("@Church_Name", sChurchName.ToString)
            .Parameters.AddWithValue("@Branch_Name", sBranchName.ToString)
            .Parameters.AddWithValue("@Branch_Address", sBranchAddress.ToString)
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        ocmMyOleDBCommand.Parameters.Clear()
        Return lReturnValue
    End Function

    ''' <summary>
    ''' Removes every row of ChurchDetails, with no filter, and returns 0.
    ''' </summary>
    Public Function DeleteChurch() As Long
        Dim sSQLText As String
        Dim odrReader As OleDbDataReader
        Dim lReturnValue As Long

        sSQLText = "DELETE FROM ChurchDetails"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        Return lReturnValue
    End Function

    ''' <summary>
    ''' Hands out the next id for sKey from PIPT_Parametres and stores it as the new current value:
    ''' a stored 42 returns 43 and leaves 43 in the row. When no row exists for the key, it inserts
    ''' 1 and returns 1. The key parameter added for the SELECT stays on the shared command, so the
    ''' UPDATE or INSERT, each with one ? marker, binds the same key again.
    ''' </summary>
    Public Function GetANewId(ByVal sKey As String) As Long

        Dim sSQLText As String
        Dim odrReader As OleDbDataReader
        Dim lReturnValue As Long

        sSQLText = "SELECT * FROM PIPT_Parametres WHERE PAR_Key = ?"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            .Parameters.Clear()
            .Parameters.AddWithValue("@PAR_Key", If(sKey, String.Empty))
            odrReader = .ExecuteReader
        End With

        If odrReader.HasRows Then
            odrReader.Read()
            ' PAR_Value is read as an object and incremented before conversion, relying on late
            ' binding to add 1 to whatever type the column returns.
            lReturnValue = CLng(odrReader("PAR_Value") + 1)
            odrReader.Close()

            sSQLText = "UPDATE PIPT_Parametres SET PAR_Value = " & lReturnValue.ToString & " WHERE PAR_Key = ?"
            With ocmMyOleDBCommand
                .CommandType = CommandType.Text
                .CommandText = sSQLText
                odrReader = .ExecuteReader
            End With
            odrReader.Close()
        Else
            lReturnValue = 1
            odrReader.Close()

            sSQLText = "INSERT INTO PIPT_Parametres (PAR_Key, PAR_Value) VALUES (?, " & lReturnValue.ToString & ")"
            With ocmMyOleDBCommand
                .CommandType = CommandType.Text
                .CommandText = sSQLText
                odrReader = .ExecuteReader
            End With
            odrReader.Close()
        End If
        ocmMyOleDBCommand.Parameters.Clear()

        Return lReturnValue
    End Function
    ''' <summary>
    ''' Overwrites the stored counter for sKey with lValue, so the next GetANewId returns lValue +
    ''' 1; SetAnId("PIPT_Orders_MaxId", 100) makes the next id for that key 101. Unlike GetANewId,
    ''' it does not insert, so for a key with no row the UPDATE changes nothing.
    ''' </summary>
    Public Sub SetAnId(ByVal sKey As String, ByVal lValue As Long)
        Dim sSQLText As String
        Dim odrReader As OleDbDataReader

        sSQLText = "UPDATE PIPT_Parametres SET PAR_Value = " & lValue.ToString & " WHERE PAR_Key = ?"
        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLText
            .Parameters.Clear()
            .Parameters.AddWithValue("@PAR_Key", If(sKey, String.Empty))
            odrReader = .ExecuteReader
        End With
        odrReader.Close()
        ocmMyOleDBCommand.Parameters.Clear()

    End Sub

    ''' <summary>
    ''' Fills the ListView from the caller's SQL, one item per row. The item text comes from the
    ''' sTextField column and the Tag from the sItemDataField column, both converted to strings, so
    ''' a DBNull becomes an empty string. The list is cleared first, so an empty result leaves it
    ''' empty. No parameters are bound here, so the SQL is expected to carry no ? markers.
    ''' </summary>
    Public Sub LoadACheckedListview(ByVal cmbCLV As ListView, ByVal sSQLRequest As String, ByVal sItemDataField As String, ByVal sTextField As String)
        Dim odrReader As OleDbDataReader
        Dim clvItem As ListViewItem

        cmbCLV.Items.Clear()

        With ocmMyOleDBCommand
            .CommandType = CommandType.Text
            .CommandText = sSQLRequest
            odrReader = .ExecuteReader
        End With
        While odrReader.Read()
            clvItem = cmbCLV.Items.Add(odrReader(sTextField).ToString)
            clvItem.Tag = odrReader(sItemDataField).ToString
        End While
        odrReader.Close()
    End Sub


    ''' <summary>
    ''' Finds the active group that covers an estate item, walking up the hierarchy until a group is
    ''' found. iEstateOrigine 0 starts from a block, 1 from a farm and 2 from a zone. A block falls
    ''' back to its farm and then that farm's zone, or straight to its own zone when it has no farm;
    ''' a farm falls back to its zone. It returns the first GRD_GroupId found, or -1 when none
    ''' applies or the starting row does not exist. Only these three values run a query, and the
    ''' final IsClosed check relies on one of them having set odrReader.
    ''' </summary>
    Public Function GetGroupFromEstate(ByVal iEstateOrigine As Integer, ByVal lEstateId As Long) As Long
        Dim sSQLText As String
        Dim odrReader As OleDbDataReader = Nothing
        Dim lFarmId As Long
        Dim lZoneId As Long
        Dim lReturnValue As Long = -1

        Select Case iEstateOrigine
            Case 0
                'BLOCK : Test direct group veto
                sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_BlockId = " & lEstateId.ToString & " AND GRP_Deleted IS NULL"
                With ocmMyOleDBCommand
                    .CommandType = CommandType.Text
                    .CommandText = sSQLText
                    odrReader = .ExecuteReader
                End With
                If odrReader.HasRows Then
                    odrReader.Read()
                    lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                    odrReader.Close()
                Else
                    odrReader.Close()
                    ' No group names the block directly, so its row is read to find its farm or
                    ' zone. For block 7 in farm 3, whose group is 12, this path returns 12 from
                    ' the farm lookup below.
                    sSQLText = "SELECT * FROM PIPT_Blocks WHERE BLO_BlockId = " & lEstateId.ToString
                    With ocmMyOleDBCommand
                        .CommandType = CommandType.Text
                        .CommandText = sSQLText
                        odrReader = .ExecuteReader
                    End With
                    ' An unknown block id returns -1 at once, after closing the reader.
                    If Not odrReader.HasRows Then
                        odrReader.Close()
                        Return lReturnValue
                    Else
                        odrReader.Read()

                        If Not IsDBNull(odrReader("BLO_BlockFarmId")) Then
                            lFarmId = CType(odrReader("BLO_BlockFarmId"), Long)
                            odrReader.Close()

                            ' Like the direct lookup, the fallbacks skip deleted groups. Only the
                            ' first matching row is used.
                            sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_FarmId = " & lFarmId.ToString & " AND GRP_Deleted IS NULL"
                            With ocmMyOleDBCommand
                                .CommandType = CommandType.Text
                                .CommandText = sSQLText
                                odrReader = .ExecuteReader
                            End With
                            If odrReader.HasRows Then
                                odrReader.Read()
                                lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                                odrReader.Close()
                            Else
                                ' The farm has no group of its own, so its row is read next to
                                ' reach its zone.
                                sSQLText = "SELECT * FROM PIPT_Farms WHERE FAR_FarmId = " & lFarmId.ToString
                                odrReader.Close()
                                With ocmMyOleDBCommand
                                    .CommandType = CommandType.Text
                                    .CommandText = sSQLText
                                    odrReader = .ExecuteReader
                                End With
                                odrReader.Read()
                                If Not IsDBNull(odrReader("FAR_FarmZoneId")) Then
                                    lZoneId = CType(odrReader("FAR_FarmZoneId"), Long)
                                    odrReader.Close()

                                    sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_ZoneId = " & lZoneId.ToString & " AND GRP_Deleted IS NULL"
                                    With ocmMyOleDBCommand
                                        .CommandType = CommandType.Text
                                        .CommandText = sSQLText
                                        odrReader = .ExecuteReader
                                    End With
                                    If odrReader.HasRows Then
                                        odrReader.Read()
                                        lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                                    End If
                                    odrReader.Close()
                                Else
                                End If
                            End If
                        Else

                            ' A block with no farm is looked up through its own BLO_BlockZoneId
                            ' instead.
                            If Not IsDBNull(odrReader("BLO_BlockZoneId")) Then
                                lZoneId = CType(odrReader("BLO_BlockZoneId"), Long)
                                odrReader.Close()

                                sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_ZoneId = " & lZoneId.ToString & " AND GRP_Deleted IS NULL"
                                With ocmMyOleDBCommand
                                    .CommandType = CommandType.Text
                                    .CommandText = sSQLText
                                    odrReader = .ExecuteReader
                                End With
                                ' When no zone group is found the reader stays open here; the
                                ' check after the Select closes it.
                                If odrReader.HasRows Then
                                    odrReader.Read()
                                    lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                                    odrReader.Close()
                                End If
                            Else
                            End If
                        End If
                    End If
                End If

            Case 1
                'FARM
                sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_FarmId = " & lEstateId.ToString & " AND GRP_Deleted IS NULL"
                With ocmMyOleDBCommand
                    .CommandType = CommandType.Text
                    .CommandText = sSQLText
                    odrReader = .ExecuteReader
                End With
                If odrReader.HasRows Then
                    odrReader.Read()
                    lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                    odrReader.Close()
                Else
                    odrReader.Close()
                    sSQLText = "SELECT * FROM PIPT_Farms WHERE FAR_FarmId = " & lEstateId.ToString
                    With ocmMyOleDBCommand
                        .CommandType = CommandType.Text
                        .CommandText = sSQLText
                        odrReader = .ExecuteReader
                    End With
                    If Not odrReader.HasRows Then
                        odrReader.Close()
                        Return lReturnValue
                    Else
                        odrReader.Read()

                        If Not IsDBNull(odrReader("FAR_FarmZoneId")) Then
                            lZoneId = CType(odrReader("FAR_FarmZoneId"), Long)
                            odrReader.Close()

                            sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_ZoneId = " & lZoneId.ToString & " AND GRP_Deleted IS NULL"
                            With ocmMyOleDBCommand
                                .CommandType = CommandType.Text
                                .CommandText = sSQLText
                                odrReader = .ExecuteReader
                            End With
                            If odrReader.HasRows Then
                                odrReader.Read()
                                lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                            End If
                        Else
                        End If
                        odrReader.Close()
                    End If
                End If

            ' A zone is the top of this lookup, so only its direct group is tried.
            Case 2
                'ZONE
                sSQLText = "SELECT GRD_GroupId FROM PIPT_Groups INNER JOIN PIPT_GroupDetails ON GRP_GroupId = dbo.PIPT_GroupDetails.GRD_GroupId WHERE GRD_ZoneId = " & lEstateId.ToString & " AND GRP_Deleted IS NULL"
                With ocmMyOleDBCommand
                    .CommandType = CommandType.Text
                    .CommandText = sSQLText
                    odrReader = .ExecuteReader
                End With
                If odrReader.HasRows Then
                    odrReader.Read()
                    lReturnValue = CType(odrReader("GRD_GroupId"), Long)
                End If
                odrReader.Close()
        End Select
        ' Closes a reader that a branch left open, such as a zone lookup with no result in the
        ' block case.
        If Not odrReader.IsClosed Then
            odrReader.Close()
        End If
        Return lReturnValue
    End Function

End Module
