' Stand-in for System.Data.SqlClient (Microsoft SQL Server). No SQL Server can be had here: these
' types, compiled into the program, keep the members the program calls and hand the work on to
' the SQLite core shared with the Jet stand-in (stubs/Jet/SqliteCore.vb). A catalog is a SQLite
' file (a copy of model.khm): "Data Source" (or Server) and "Initial Catalog" (or Database) name
' the file <folder>\<Data Source>\<Initial Catalog>.khd, the folder given by the environment
' variable KNOWHOWDB_SQLSERVER_DIR (default: the folder SqlServer beside the program). Names
' match without case, as the server's do. Kept from SQL Server: a server or catalog that does not
' exist fails Open; GETDATE(), { fn NOW() } and DATEADD(unit, n, GETDATE()) rewritten; parameters
' bound by name.

Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports SqliteStandIn

Namespace Global.System.Data.SqlClient

#Region " SqlConnection "

    Public Class SqlConnection
        Inherits clsSqliteConnection

        ''' <summary>The environment variable naming the folder of the servers.</summary>
        Public Const SERVER_FOLDER_VARIABLE As String = "KNOWHOWDB_SQLSERVER_DIR"

        ''' <summary>The file extension of a catalog.</summary>
        Public Const CATALOG_EXTENSION As String = ".khd"

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Shadows Function CreateCommand() As SqlCommand
            Return New SqlCommand("", Me)
        End Function

        Public Shadows Function BeginTransaction() As SqlTransaction
            Return CType(MyBase.BeginTransaction(), SqlTransaction)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Protected Overrides Function NewTransaction(ByVal InnerTransaction As SqliteTransaction) As clsSqliteTransaction
            Return New SqlTransaction(InnerTransaction, Me)
        End Function

        ''' <summary>
        ''' The folder of the servers: KNOWHOWDB_SQLSERVER_DIR, or the folder SqlServer beside the program.
        ''' </summary>
        Public Shared Function ServerFolder() As String
            Dim sFolder As String = Environment.GetEnvironmentVariable(SERVER_FOLDER_VARIABLE)
            If String.IsNullOrEmpty(sFolder) Then sFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer")
            Return sFolder
        End Function

        ''' <summary>
        ''' Finds the catalog file of "Data Source" and "Initial Catalog" (a "\" in the server name
        ''' leads to the folder of an instance). A missing server or catalog fails as the server does.
        ''' </summary>
        Protected Overrides Sub ReadConnectionString(ByVal dicKeys As Dictionary(Of String, String))
            Dim sServer As String = FirstKey(dicKeys, "Data Source", "Server", "Address", "Addr", "Network Address")
            Dim sCatalog As String = FirstKey(dicKeys, "Initial Catalog", "Database")
            Dim sUser As String = FirstKey(dicKeys, "User ID", "UID", "User")

            Dim sFolder As String = ServerFolder()
            For Each sPart As String In sServer.Split("\"c)
                If sFolder IsNot Nothing Then sFolder = FindEntry(sFolder, sPart.Trim, True)
            Next
            If sServer.Trim = "" OrElse sFolder Is Nothing Then
                Throw CreateException("A network-related or instance-specific error occurred while establishing a connection to SQL Server. " & _
                                      "The server was not found or was not accessible. (server '" & sServer & "')", E_FAIL, Nothing)
            End If
            Dim sFile As String = Nothing
            If sCatalog.Trim <> "" Then sFile = FindEntry(sFolder, sCatalog.Trim & CATALOG_EXTENSION, False)
            If sFile Is Nothing Then
                Throw CreateException("Cannot open database """ & sCatalog & """ requested by the login. The login failed." & vbCrLf & _
                                      "Login failed for user '" & sUser & "'.", E_FAIL, Nothing)
            End If
            Me.DatabaseFile = sFile
        End Sub

        Private Shared Function FirstKey(ByVal dicKeys As Dictionary(Of String, String), ByVal ParamArray arrNames() As String) As String
            Dim sValue As String = Nothing
            For Each sName As String In arrNames
                If dicKeys.TryGetValue(sName, sValue) Then Return sValue
            Next
            Return ""
        End Function

        ''' <summary>The file or folder in sFolder whose name matches sName without case; Nothing if none.</summary>
        Private Shared Function FindEntry(ByVal sFolder As String, ByVal sName As String, ByVal bFolder As Boolean) As String
            If sName = "" OrElse sName.IndexOfAny(Path.GetInvalidFileNameChars) >= 0 OrElse sName = "." OrElse sName = ".." Then Return Nothing
            If Not Directory.Exists(sFolder) Then Return Nothing
            Dim arrEntries() As String = If(bFolder, Directory.GetDirectories(sFolder), Directory.GetFiles(sFolder))
            For Each sEntry As String In arrEntries
                If String.Equals(Path.GetFileName(sEntry), sName, StringComparison.OrdinalIgnoreCase) Then Return sEntry
            Next
            Return Nothing
        End Function

        Protected Friend Overrides Function CreateException(ByVal sMessage As String, ByVal iErrorCode As Integer, ByVal exInner As Exception) As DbException
            Return New SqlException(sMessage, exInner)
        End Function

        Protected Friend Overrides ReadOnly Property BindsByPosition As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>T-SQL the program sends, rewritten for SQLite (string literals are masked).</summary>
        Protected Friend Overrides Function RewriteSql(ByVal sMaskedSql As String) As String
            Dim sSql As String = sMaskedSql
            Dim dtNow As DateTime = clsSqlText.Now
            ' DATEADD(unit, n, GETDATE()): a time taken from now (e.g. DateAdd(mi, -30, getdate())).
            sSql = Regex.Replace(sSql, "\bDATEADD\s*\(\s*(\w+)\s*,\s*([-+]?\s*\d+)\s*,\s*GETDATE\s*\(\s*\)\s*\)", _
                Function(m As Match) As String
                    Dim iNumber As Integer = CInt(m.Groups(2).Value.Replace(" ", ""))
                    Select Case m.Groups(1).Value.ToLowerInvariant
                        Case "mi", "n", "minute" : Return clsSqlText.DateLiteral(dtNow.AddMinutes(iNumber))
                        Case "hh", "hour" : Return clsSqlText.DateLiteral(dtNow.AddHours(iNumber))
                        Case "dd", "d", "day" : Return clsSqlText.DateLiteral(dtNow.AddDays(iNumber))
                        Case "ss", "s", "second" : Return clsSqlText.DateLiteral(dtNow.AddSeconds(iNumber))
                    End Select
                    Return m.Value
                End Function, RegexOptions.IgnoreCase)
            ' { fn NOW() } is the ODBC form of the current time.
            sSql = Regex.Replace(sSql, "\{\s*fn\s+now\s*\(\s*\)\s*\}", clsSqlText.DateLiteral(dtNow), RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "\bGETDATE\s*\(\s*\)", clsSqlText.DateLiteral(dtNow), RegexOptions.IgnoreCase)
            Return sSql
        End Function

    End Class

#End Region

#Region " SqlCommand, SqlParameter, SqlDataReader, SqlTransaction, SqlException "

    Public Class SqlCommand
        Inherits clsSqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As SqlConnection)
            Me.CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Shadows Function ExecuteReader() As SqlDataReader
            Return CType(MyBase.ExecuteReader(), SqlDataReader)
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlParameter
        End Function

        Protected Overrides Function NewDataReader(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean) As clsSqliteDataReader
            Return New SqlDataReader(InnerReader, Connection, bCloseConnection)
        End Function

    End Class

    Public Class SqlParameter
        Inherits clsSqliteParameter

        Public Sub New()
        End Sub

    End Class

    Public Class SqlDataReader
        Inherits clsSqliteDataReader

        Friend Sub New(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean)
            MyBase.New(InnerReader, Connection, bCloseConnection)
        End Sub

    End Class

    Public Class SqlTransaction
        Inherits clsSqliteTransaction

        Friend Sub New(ByVal InnerTransaction As SqliteTransaction, ByVal Connection As SqlConnection)
            MyBase.New(InnerTransaction, Connection)
        End Sub

    End Class

    Public Class SqlException
        Inherits DbException

        Public Sub New(ByVal sMessage As String, ByVal exInner As Exception)
            MyBase.New(sMessage, exInner)
            ' the HRESULT of every SqlException
            Me.HResult = -2146232060
        End Sub

    End Class

#End Region

End Namespace
