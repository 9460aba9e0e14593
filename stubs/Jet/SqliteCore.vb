' Stand-in core, no outside product of its own: the part shared by the stand-ins for
' System.Data.OleDb with the Jet engine (stubs/Jet) and, later, System.Data.SqlClient
' (stubs/SqlServer). Each hands the ADO.NET calls of the program on to a SQLite database file
' through Mono.Data.Sqlite. A provider derives its types from the MustInherit classes here and
' gives its dialect: how its connection string names the file, how its SQL is rewritten for
' SQLite, which exception it throws and whether parameters bind by position or by name.

Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.SqliteStandIn

#Region " clsSqlText: SQL text helpers for the dialects "

    ''' <summary>
    ''' Hands each ADO.NET call of a provider's connection, command, parameter, reader and
    ''' transaction on to a Mono.Data.Sqlite connection, while the provider's derived classes choose
    ''' the file, the SQL rewrite, the exception type and whether placeholders bind by position or
    ''' by name. A command masks its string literals with clsSqlText, lets the connection rewrite
    ''' the rest, binds the parameters, puts the literals back and runs the result under the
    ''' connection's SyncRoot; SQLite errors come back as the provider's exception. Open records
    ''' each connection under the file's full path, so an exclusive connection keeps the others off
    ''' that file. Close first closes the readers still listed in OpenReaders and then disposes the
    ''' SQLite connection.
    ''' </summary>
    Public NotInheritable Class clsSqlText

        Private Const MASK_CHAR As Char = ChrW(1)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Replaces every '...' literal (with '' inside) by a marker, so the rewrites and the
        ''' placeholder search never touch text the user typed. Unmask puts the literals back.
        ''' </summary>
        Public Shared Function Mask(ByVal sSql As String, ByVal lstLiterals As List(Of String)) As String
            Dim sbMasked As New StringBuilder
            Dim ix As Integer = 0
            While ix < sSql.Length
                If sSql(ix) = "'"c Then
                    Dim iEnd As Integer = ix + 1
                    While iEnd < sSql.Length
                        If sSql(iEnd) = "'"c Then
                            If iEnd + 1 < sSql.Length AndAlso sSql(iEnd + 1) = "'"c Then
                                iEnd += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        iEnd += 1
                    End While
                    If iEnd >= sSql.Length Then iEnd = sSql.Length - 1
                    lstLiterals.Add(sSql.Substring(ix, iEnd - ix + 1))
                    sbMasked.Append(MASK_CHAR).Append(lstLiterals.Count - 1).Append(MASK_CHAR)
                    ix = iEnd + 1
                Else
                    sbMasked.Append(sSql(ix))
                    ix += 1
                End If
            End While
            Return sbMasked.ToString
        End Function

        Public Shared Function Unmask(ByVal sMasked As String, ByVal lstLiterals As List(Of String)) As String
            Return Regex.Replace(sMasked, MASK_CHAR & "(\d+)" & MASK_CHAR, Function(m As Match) lstLiterals(CInt(m.Groups(1).Value)))
        End Function

        ''' <summary>
        ''' A date as a SQL literal in the text form Mono.Data.Sqlite stores DateTime parameters
        ''' in, so stored dates and rewritten NOW() values compare correctly as text.
        ''' </summary>
        Public Shared Function DateLiteral(ByVal dtValue As DateTime) As String
            Return "'" & dtValue.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>
        ''' The current local time to the second, as the engines' NOW() / GETDATE() give it.
        ''' </summary>
        Public Shared Function Now() As DateTime
            Dim dtNow As DateTime = DateTime.Now
            Return dtNow.AddTicks(-(dtNow.Ticks Mod TimeSpan.TicksPerSecond))
        End Function

        ''' <summary>
        ''' A path of the program (joined with "\") for the native SQLite library, which does not
        ''' see Mono's MONO_IOMAP.
        ''' </summary>
        Public Shared Function MapPath(ByVal sPath As String) As String
            If Path.DirectorySeparatorChar = "/"c Then sPath = sPath.Replace("\"c, "/"c)
            Return Path.GetFullPath(sPath)
        End Function

        ''' <summary>The text of a SQLite error, without the heading (error class) Mono puts on a line before it.</summary>
        Public Shared Function ErrorText(ByVal ex As Exception) As String
            Dim iBreak As Integer = ex.Message.IndexOf(vbLf)
            Return If(iBreak < 0, ex.Message, ex.Message.Substring(iBreak + 1)).Trim
        End Function

        ''' <summary>
        ''' Splits "key=value;key=value" into a case-insensitive table (OLE DB / ADO.NET style).
        ''' </summary>
        Public Shared Function ParseConnectionString(ByVal sConnectionString As String) As Dictionary(Of String, String)
            Dim dicKeys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If sConnectionString Is Nothing Then Return dicKeys
            For Each sPart As String In sConnectionString.Split(";"c)
                Dim iEqual As Integer = sPart.IndexOf("="c)
                If iEqual > 0 Then
                    dicKeys(sPart.Substring(0, iEqual).Trim) = sPart.Substring(iEqual + 1).Trim
                End If
            Next
            Return dicKeys
        End Function

    End Class

#End Region

#Region " clsSqliteLike: LIKE that ignores case for every letter "

    ''' <summary>
    ''' Replaces SQLite's LIKE, which ignores case for A-Z only, by one that ignores it for every
    ''' letter (umlauts too), as Jet and SQL Server compare text. Wildcards % and _.
    ''' </summary>
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)> _
    Public Class clsSqliteLike
        Inherits SqliteFunction

        Private Shared ReadOnly m_dicPatterns As New Dictionary(Of String, Regex)

        ''' <summary>
        ''' Arguments:=2 replaces only SQLite's two-argument like. A LIKE ... ESCAPE clause calls
        ''' SQLite's own three-argument like, which ignores case for A-Z only, whereas Jet and SQL
        ''' Server apply the same case rule with or without ESCAPE.
        ''' </summary>
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' like(X, Y) is "Y LIKE X": the pattern comes first.
            If args(0) Is Nothing OrElse args(1) Is Nothing OrElse TypeOf args(0) Is DBNull OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
            Dim sPattern As String = Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture)
            Dim rgxPattern As Regex = Nothing
            SyncLock m_dicPatterns
                If Not m_dicPatterns.TryGetValue(sPattern, rgxPattern) Then
                    Dim sbRegex As New StringBuilder("^")
                    For Each chPattern As Char In sPattern
                        Select Case chPattern
                            Case "%"c : sbRegex.Append(".*")
                            Case "_"c : sbRegex.Append(".")
                            ' Only % and _ act as wildcards. A [ ] character list, which the LIKE
                            ' of Jet and SQL Server reads as one character out of a set, is
                            ' escaped here and must match as literal text: the pattern 'a[bc]'
                            ' matches only the text 'a[bc]', never 'ab'.
                            Case Else : sbRegex.Append(Regex.Escape(chPattern.ToString))
                        End Select
                    Next
                    sbRegex.Append("$")
                    rgxPattern = New Regex(sbRegex.ToString, RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
                    If m_dicPatterns.Count > 500 Then m_dicPatterns.Clear()
                    m_dicPatterns.Add(sPattern, rgxPattern)
                End If
            End SyncLock
            Return If(rgxPattern.IsMatch(Convert.ToString(args(1), Globalization.CultureInfo.InvariantCulture)), 1, 0)
        End Function

    End Class

#End Region

#Region " clsSqliteConnection "

    Public MustInherit Class clsSqliteConnection
        Inherits DbConnection

        ''' <summary>Open connections per database file, for the exclusive mode.</summary>
        Private Shared ReadOnly m_dicOpenFiles As New Dictionary(Of String, List(Of clsSqliteConnection))

        Private m_sConnectionString As String = ""
        Private m_Inner As SqliteConnection
        Private m_sFullPath As String = ""
        Private m_ConnectionState As ConnectionState = ConnectionState.Closed

        ''' <summary>Serializes the use of the one SQLite connection (the program also uses it from a timer thread).</summary>
        Friend ReadOnly SyncRoot As New Object

        ''' <summary>The readers not yet closed; closing the connection closes them, as in ADO.NET.</summary>
        Friend ReadOnly OpenReaders As New List(Of clsSqliteDataReader)

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(clsSqliteLike))
        End Sub

        Protected Sub New()
        End Sub

#Region " dialect "

        ''' <summary>The database file; set by ReadConnectionString.</summary>
        Protected Property DatabaseFile As String = ""

        ''' <summary>True when no other connection may have the file open; set by ReadConnectionString.</summary>
        Protected Friend Property IsExclusive As Boolean

        ''' <summary>Reads the keys of the provider's connection string (sets DatabaseFile, IsExclusive).</summary>
        Protected MustOverride Sub ReadConnectionString(ByVal dicKeys As Dictionary(Of String, String))

        ''' <summary>The provider's exception.</summary>
        Protected Friend MustOverride Function CreateException(ByVal sMessage As String, ByVal iErrorCode As Integer, ByVal exInner As Exception) As DbException

        ''' <summary>Rewrites the provider's SQL for SQLite; string literals are masked.</summary>
        Protected Friend MustOverride Function RewriteSql(ByVal sMaskedSql As String) As String

        ''' <summary>True: the n-th placeholder takes the n-th parameter added (OleDb); False: by name.</summary>
        Protected Friend MustOverride ReadOnly Property BindsByPosition As Boolean

        ''' <summary>Checks done after the file is open (e.g. the database password).</summary>
        Protected Overridable Sub OnOpened()
        End Sub

        ''' <summary>Runs a statement SQLite does not know; returns True if it was one.</summary>
        Protected Friend Overridable Function ExecuteSpecial(ByVal sSql As String, ByRef oResult As Object) As Boolean
            Return False
        End Function

        Protected MustOverride Function NewTransaction(ByVal InnerTransaction As SqliteTransaction) As clsSqliteTransaction

        Public Const E_FAIL As Integer = -2147467259

        ''' <summary>A DatabaseFile of this name opens an empty database held in memory (the index service stand-in's).</summary>
        Public Const MEMORY_DATABASE As String = ":memory:"

#End Region

#Region " DbConnection "

        Public Overrides Property ConnectionString As String
            Get
                Return m_sConnectionString
            End Get
            Set(ByVal value As String)
                If m_ConnectionState <> ConnectionState.Closed Then Throw New InvalidOperationException("The ConnectionString property cannot be changed while the connection is open.")
                m_sConnectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Me.DatabaseFile
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' Gives the version of the SQLite library, not the version string a Jet or SQL
                ' Server connection reports.
                Return SqliteConnection.SQLiteVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return m_ConnectionState
            End Get
        End Property

        Friend ReadOnly Property InnerConnection As SqliteConnection
            Get
                If m_ConnectionState <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
                Return m_Inner
            End Get
        End Property

        Protected ReadOnly Property FullPath As String
            Get
                Return m_sFullPath
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("ChangeDatabase")
        End Sub

        Public Overrides Sub Open()
            If m_ConnectionState <> ConnectionState.Closed Then Throw New InvalidOperationException("The connection is already open.")
            Me.DatabaseFile = ""
            Me.IsExclusive = False
            ReadConnectionString(clsSqlText.ParseConnectionString(m_sConnectionString))

            Dim sFullPath As String = ""
            If Me.DatabaseFile <> "" Then sFullPath = If(Me.DatabaseFile = MEMORY_DATABASE, MEMORY_DATABASE, clsSqlText.MapPath(Me.DatabaseFile))
            If sFullPath = "" OrElse (Not File.Exists(sFullPath) AndAlso sFullPath <> MEMORY_DATABASE) Then
                Throw CreateException("Could not find file '" & Me.DatabaseFile & "'.", E_FAIL, Nothing)
            End If

            SyncLock m_dicOpenFiles
                Dim lstOpen As List(Of clsSqliteConnection) = Nothing
                If m_dicOpenFiles.TryGetValue(sFullPath, lstOpen) AndAlso lstOpen.Count > 0 Then
                    If Me.IsExclusive OrElse lstOpen.Exists(Function(c As clsSqliteConnection) c.IsExclusive) Then
                        Throw CreateException("Could not use '" & Me.DatabaseFile & "'; file already in use.", E_FAIL, Nothing)
                    End If
                End If

                Dim Builder As New SqliteConnectionStringBuilder
                Builder.DataSource = sFullPath
                Builder.Version = 3
                Builder.FailIfMissing = True
                Builder.BinaryGUID = False
                Builder.Pooling = False
                Builder.DefaultTimeout = 30
                Dim Inner As New SqliteConnection(Builder.ToString)
                Try
                    Inner.Open()
                    m_Inner = Inner
                    m_sFullPath = sFullPath
                    m_ConnectionState = ConnectionState.Open
                    ExecuteInnerNonQuery("PRAGMA foreign_keys = OFF")
                    ' Reading the schema fails at once on a file that is no SQLite database.
                    ExecuteInnerScalar("SELECT count(*) FROM sqlite_master")
                    If Me.IsExclusive Then
                        ' Holds the file lock until Close, so other processes cannot use it either.
                        ExecuteInnerNonQuery("PRAGMA locking_mode = EXCLUSIVE")
                        ExecuteInnerNonQuery("BEGIN EXCLUSIVE")
                        ExecuteInnerNonQuery("COMMIT")
                    End If
                    OnOpened()
                Catch ex As Exception
                    m_ConnectionState = ConnectionState.Closed
                    m_Inner = Nothing
                    Inner.Dispose()
                    If TypeOf ex Is DbException AndAlso Not TypeOf ex Is SqliteException Then Throw
                    If TypeOf ex Is SqliteException AndAlso CType(ex, SqliteException).ErrorCode = SQLiteErrorCode.NotADatabase Then
                        Throw CreateException("Unrecognized database format '" & Me.DatabaseFile & "'.", E_FAIL, ex)
                    End If
                    If TypeOf ex Is SqliteException AndAlso CType(ex, SqliteException).ErrorCode = SQLiteErrorCode.Busy Then
                        Throw CreateException("Could not use '" & Me.DatabaseFile & "'; file already in use.", E_FAIL, ex)
                    End If
                    Throw CreateException(clsSqlText.ErrorText(ex), E_FAIL, ex)
                End Try

                If lstOpen Is Nothing Then
                    lstOpen = New List(Of clsSqliteConnection)
                    m_dicOpenFiles.Add(sFullPath, lstOpen)
                End If
                lstOpen.Add(Me)
            End SyncLock
        End Sub

        Public Overrides Sub Close()
            If m_ConnectionState = ConnectionState.Closed Then Exit Sub
            SyncLock m_dicOpenFiles
                Dim lstOpen As List(Of clsSqliteConnection) = Nothing
                If m_dicOpenFiles.TryGetValue(m_sFullPath, lstOpen) Then
                    lstOpen.Remove(Me)
                    If lstOpen.Count = 0 Then m_dicOpenFiles.Remove(m_sFullPath)
                End If
                SyncLock SyncRoot
                    m_ConnectionState = ConnectionState.Closed
                    For Each Reader As clsSqliteDataReader In OpenReaders.ToArray()
                        Reader.Close()
                    Next
                    m_Inner.Dispose()
                    m_Inner = Nothing
                End SyncLock
            End SyncLock
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Jet fails every command once its file is gone from its place (e.g. a lost network share); the connection stays open.</summary>
        Friend Sub CheckFileReachable()
            If m_sFullPath <> MEMORY_DATABASE AndAlso Not File.Exists(m_sFullPath) Then Throw CreateException("Disk or network error.", E_FAIL, Nothing)
        End Sub

        ''' <summary>
        ''' The isolationLevel argument is ignored, and every transaction is a plain SQLite
        ''' transaction. OleDb and SqlClient pass the requested level on to the engine.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Try
                SyncLock SyncRoot
                    Return NewTransaction(InnerConnection.BeginTransaction())
                End SyncLock
            Catch ex As SqliteException
                Throw CreateException(clsSqlText.ErrorText(ex), E_FAIL, ex)
            End Try
        End Function

        ''' <summary>
        ''' "TABLES": one row per table with TABLE_NAME and TABLE_TYPE ("TABLE", or "SYSTEM TABLE"
        ''' for the engine's own MSys* tables).
        ''' </summary>
        Public Overrides Function GetSchema(ByVal collectionName As String) As DataTable
            ' Only the "Tables" collection is served, with four columns, and TABLE_CATALOG and
            ' TABLE_SCHEMA are always DBNull. The OleDb "Tables" collection also has TABLE_GUID,
            ' DESCRIPTION, TABLE_PROPID, DATE_CREATED and DATE_MODIFIED, and the provider serves
            ' further collections besides it.
            If Not String.Equals(collectionName, "TABLES", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("The requested collection (" & collectionName & ") is not defined.")
            End If
            Dim dtTables As New DataTable("Tables")
            dtTables.Columns.Add("TABLE_CATALOG", GetType(String))
            dtTables.Columns.Add("TABLE_SCHEMA", GetType(String))
            dtTables.Columns.Add("TABLE_NAME", GetType(String))
            dtTables.Columns.Add("TABLE_TYPE", GetType(String))
            SyncLock SyncRoot
                Using Command As SqliteCommand = InnerConnection.CreateCommand()
                    Command.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name"
                    Using Reader As SqliteDataReader = Command.ExecuteReader()
                        While Reader.Read()
                            Dim sName As String = Reader.GetString(0)
                            Dim sType As String = If(Reader.GetString(1) = "view", "VIEW", If(sName.StartsWith("MSys", StringComparison.OrdinalIgnoreCase), "SYSTEM TABLE", "TABLE"))
                            dtTables.Rows.Add(DBNull.Value, DBNull.Value, sName, sType)
                        End While
                    End Using
                End Using
            End SyncLock
            Return dtTables
        End Function

#End Region

#Region " for the dialects and the stand-ins' own tools "

        Protected Friend Function ExecuteInnerScalar(ByVal sSql As String, ByVal ParamArray arrValues() As Object) As Object
            SyncLock SyncRoot
                Using Command As SqliteCommand = InnerCommand(sSql, arrValues)
                    Return Command.ExecuteScalar()
                End Using
            End SyncLock
        End Function

        Protected Friend Function ExecuteInnerNonQuery(ByVal sSql As String, ByVal ParamArray arrValues() As Object) As Integer
            SyncLock SyncRoot
                Using Command As SqliteCommand = InnerCommand(sSql, arrValues)
                    Return Command.ExecuteNonQuery()
                End Using
            End SyncLock
        End Function

        ''' <summary>Writes a compacted copy of the open database to a new file.</summary>
        Protected Friend Sub CompactInto(ByVal sDestinationFile As String)
            ExecuteInnerNonQuery("VACUUM INTO @p1", clsSqlText.MapPath(sDestinationFile))
        End Sub

        Private Function InnerCommand(ByVal sSql As String, ByVal arrValues() As Object) As SqliteCommand
            Dim Command As SqliteCommand = InnerConnection.CreateCommand()
            Command.CommandText = sSql
            For ix As Integer = 0 To arrValues.Length - 1
                Command.Parameters.Add(New SqliteParameter("@p" & (ix + 1).ToString, If(arrValues(ix), DBNull.Value)))
            Next
            Return Command
        End Function

#End Region

    End Class

#End Region

#Region " clsSqliteCommand "

    Public MustInherit Class clsSqliteCommand
        Inherits DbCommand

        Private m_sCommandText As String = ""
        Private m_Connection As clsSqliteConnection
        Private m_Transaction As clsSqliteTransaction
        Private ReadOnly m_Parameters As New clsSqliteParameterCollection
        Private m_iCommandTimeout As Integer = 30
        Private m_CommandType As CommandType = CommandType.Text
        Private m_UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Private m_bDesignTimeVisible As Boolean = True

        Protected MustOverride Function NewDataReader(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean) As clsSqliteDataReader

        Public Overrides Property CommandText As String
            Get
                Return m_sCommandText
            End Get
            Set(ByVal value As String)
                m_sCommandText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return m_iCommandTimeout
            End Get
            Set(ByVal value As Integer)
                m_iCommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return m_CommandType
            End Get
            Set(ByVal value As CommandType)
                ' Only CommandType.Text is accepted. OleDbCommand also accepts StoredProcedure and
                ' TableDirect, which here throw NotSupportedException as soon as they are set.
                If value <> CommandType.Text Then Throw New NotSupportedException("CommandType " & value.ToString)
                m_CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
            Get
                Return m_bDesignTimeVisible
            End Get
            Set(ByVal value As Boolean)
                m_bDesignTimeVisible = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return m_UpdatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                m_UpdatedRowSource = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_Connection
            End Get
            Set(ByVal value As DbConnection)
                If value IsNot Nothing AndAlso Not TypeOf value Is clsSqliteConnection Then Throw New ArgumentException("The connection belongs to another provider.")
                m_Connection = CType(value, clsSqliteConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_Transaction
            End Get
            Set(ByVal value As DbTransaction)
                If value IsNot Nothing AndAlso Not TypeOf value Is clsSqliteTransaction Then Throw New ArgumentException("The transaction belongs to another provider.")
                ' The transaction is only stored, and Execute never reads it: every command runs
                ' on the one SQLite connection inside whatever transaction is open there. OleDb
                ' and SqlClient throw InvalidOperationException when a command on a connection
                ' with a pending transaction has no Transaction set or has a different one; no
                ' such check is made here.
                m_Transaction = CType(value, clsSqliteTransaction)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

        ''' <summary>
        ''' Does nothing, where ADO.NET's Cancel tries to stop a command that is running.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing: OleDbCommand.Prepare compiles the command on the data source and throws
        ''' when the connection is not open, but here the text is rewritten and bound anew on each
        ''' Execute.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Dim oResult As Object = Nothing
            If CheckConnection("ExecuteNonQuery").ExecuteSpecial(m_sCommandText, oResult) Then Return 0
            Return Execute(Function(Inner As SqliteCommand) Inner.ExecuteNonQuery(), False)
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim oResult As Object = Nothing
            If CheckConnection("ExecuteScalar").ExecuteSpecial(m_sCommandText, oResult) Then Return oResult
            Return Execute(Function(Inner As SqliteCommand) Inner.ExecuteScalar(), False)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim Connection As clsSqliteConnection = CheckConnection("ExecuteReader")
            Dim bCloseConnection As Boolean = (behavior And CommandBehavior.CloseConnection) <> 0
            Dim InnerBehavior As CommandBehavior = behavior And Not CommandBehavior.CloseConnection
            Dim InnerCommand As SqliteCommand = Nothing
            Dim Reader As clsSqliteDataReader = NewDataReader(Execute(Function(Inner As SqliteCommand)
                                                                          InnerCommand = Inner
                                                                          Return Inner.ExecuteReader(InnerBehavior)
                                                                      End Function, True), Connection, bCloseConnection)
            Reader.InnerCommand = InnerCommand
            Return Reader
        End Function

        Private Function CheckConnection(ByVal sMethod As String) As clsSqliteConnection
            If m_Connection Is Nothing Then Throw New InvalidOperationException(sMethod & ": Connection property has not been initialized.")
            If m_Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException(sMethod & " requires an open and available Connection. The connection's current state is closed.")
            m_Connection.CheckFileReachable()
            Return m_Connection
        End Function

        ''' <summary>
        ''' Rewrites the text for SQLite, binds the parameters and runs it on the SQLite connection.
        ''' Errors of SQLite come out as the provider's exception. The SQLite command is disposed
        ''' at once (a reader's when the reader closes), so that closing the connection closes the file.
        ''' </summary>
        Private Function Execute(Of T)(ByVal Run As Func(Of SqliteCommand, T), ByVal bForReader As Boolean) As T
            Dim Connection As clsSqliteConnection = m_Connection
            Dim lstLiterals As New List(Of String)
            Dim sSql As String = Connection.RewriteSql(clsSqlText.Mask(m_sCommandText, lstLiterals))
            Dim lstValues As New List(Of KeyValuePair(Of String, Object))
            Dim iPlaceholder As Integer = 0

            ' Only @name placeholders are found and bound. A ? placeholder, which OleDb binds by
            ' position, is passed to SQLite with no parameter added for it. In positional mode,
            ' "WHERE a = @x AND b = @x" takes the first and second parameters added, not the same
            ' one twice.
            sSql = Regex.Replace(sSql, "@(\w+)", _
                Function(m As Match) As String
                    If Connection.BindsByPosition Then
                        If iPlaceholder >= m_Parameters.Count Then
                            Throw Connection.CreateException("No value given for one or more required parameters.", -2147217904, Nothing)
                        End If
                        iPlaceholder += 1
                        lstValues.Add(New KeyValuePair(Of String, Object)("@p" & iPlaceholder.ToString, m_Parameters(iPlaceholder - 1).Value))
                        Return "@p" & iPlaceholder.ToString
                    End If
                    Dim ix As Integer = m_Parameters.IndexOf(m.Groups(1).Value)
                    If ix < 0 Then Throw Connection.CreateException("Must declare the scalar variable """ & m.Value & """.", E_FAIL, Nothing)
                    If Not lstValues.Exists(Function(p) p.Key = m.Value) Then lstValues.Add(New KeyValuePair(Of String, Object)(m.Value, m_Parameters(ix).Value))
                    Return m.Value
                End Function)
            sSql = clsSqlText.Unmask(sSql, lstLiterals)

            Dim Inner As SqliteCommand = Nothing
            Dim bKeepCommand As Boolean = False
            Try
                SyncLock Connection.SyncRoot
                    Inner = Connection.InnerConnection.CreateCommand()
                    Inner.CommandText = sSql
                    Inner.CommandTimeout = m_iCommandTimeout
                    For Each Value As KeyValuePair(Of String, Object) In lstValues
                        ' Only the name and the value reach SQLite. DbType, Size and Direction are
                        ' stored on the parameter but ignored, so output or return-value
                        ' parameters never get a value back, unlike OleDb and SqlClient.
                        Inner.Parameters.Add(New SqliteParameter(Value.Key, If(Value.Value, DBNull.Value)))
                    Next
                    Dim Result As T = Run(Inner)
                    bKeepCommand = bForReader
                    Return Result
                End SyncLock
            Catch ex As SqliteException
                Throw Connection.CreateException(clsSqlText.ErrorText(ex), E_FAIL, ex)
            Finally
                If Inner IsNot Nothing AndAlso Not bKeepCommand Then Inner.Dispose()
            End Try
        End Function

        Private Const E_FAIL As Integer = clsSqliteConnection.E_FAIL

    End Class

#End Region

#Region " clsSqliteParameter, clsSqliteParameterCollection "

    Public MustInherit Class clsSqliteParameter
        Inherits DbParameter

        Private m_sParameterName As String = ""
        Private m_oValue As Object
        Private m_DbType As DbType = DbType.Object
        Private m_Direction As ParameterDirection = ParameterDirection.Input
        Private m_bIsNullable As Boolean
        Private m_iSize As Integer
        Private m_sSourceColumn As String = ""
        Private m_bSourceColumnNullMapping As Boolean
        Private m_SourceVersion As DataRowVersion = DataRowVersion.Current

        Public Overrides Property ParameterName As String
            Get
                Return m_sParameterName
            End Get
            Set(ByVal value As String)
                m_sParameterName = If(value, "")
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return m_oValue
            End Get
            Set(ByVal value As Object)
                m_oValue = value
            End Set
        End Property

        Public Overrides Property DbType As DbType
            Get
                Return m_DbType
            End Get
            Set(ByVal value As DbType)
                m_DbType = value
            End Set
        End Property

        Public Overrides Property Direction As ParameterDirection
            Get
                Return m_Direction
            End Get
            Set(ByVal value As ParameterDirection)
                m_Direction = value
            End Set
        End Property

        Public Overrides Property IsNullable As Boolean
            Get
                Return m_bIsNullable
            End Get
            Set(ByVal value As Boolean)
                m_bIsNullable = value
            End Set
        End Property

        Public Overrides Property Size As Integer
            Get
                Return m_iSize
            End Get
            Set(ByVal value As Integer)
                m_iSize = value
            End Set
        End Property

        Public Overrides Property SourceColumn As String
            Get
                Return m_sSourceColumn
            End Get
            Set(ByVal value As String)
                m_sSourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping As Boolean
            Get
                Return m_bSourceColumnNullMapping
            End Get
            Set(ByVal value As Boolean)
                m_bSourceColumnNullMapping = value
            End Set
        End Property

        Public Overrides Property SourceVersion As DataRowVersion
            Get
                Return m_SourceVersion
            End Get
            Set(ByVal value As DataRowVersion)
                m_SourceVersion = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            m_DbType = DbType.Object
        End Sub

    End Class

    ''' <summary>The parameters in the order they were added.</summary>
    Public Class clsSqliteParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_lstParameters As New List(Of DbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return m_lstParameters.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return m_lstParameters
            End Get
        End Property

        Public Overrides Function Add(ByVal value As Object) As Integer
            m_lstParameters.Add(AsParameter(value))
            Return m_lstParameters.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each oValue As Object In values
                Add(oValue)
            Next
        End Sub

        Public Overrides Sub Clear()
            m_lstParameters.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return m_lstParameters.Contains(TryCast(value, DbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(m_lstParameters, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return m_lstParameters.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_lstParameters(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Dim ix As Integer = IndexOf(parameterName)
            If ix < 0 Then Throw New IndexOutOfRangeException("No parameter named " & parameterName & ".")
            Return m_lstParameters(ix)
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return m_lstParameters.IndexOf(TryCast(value, DbParameter))
        End Function

        ''' <summary>Names match with or without the leading "@", ignoring case.</summary>
        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Dim sName As String = If(parameterName, "").TrimStart("@"c)
            Return m_lstParameters.FindIndex(Function(p) String.Equals(p.ParameterName.TrimStart("@"c), sName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_lstParameters.Insert(index, AsParameter(value))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            m_lstParameters.Remove(TryCast(value, DbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            m_lstParameters.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            m_lstParameters.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_lstParameters(index) = value
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_lstParameters(IndexOf(parameterName)) = value
        End Sub

        Private Shared Function AsParameter(ByVal value As Object) As DbParameter
            If Not TypeOf value Is clsSqliteParameter Then Throw New InvalidCastException("The collection accepts only parameters of its provider.")
            Return CType(value, DbParameter)
        End Function

    End Class

#End Region

#Region " clsSqliteDataReader "

    Public MustInherit Class clsSqliteDataReader
        Inherits DbDataReader

        Private ReadOnly m_Inner As SqliteDataReader
        Private ReadOnly m_Connection As clsSqliteConnection
        Private ReadOnly m_bCloseConnection As Boolean

        ''' <summary>The SQLite command of the reader, disposed when the reader closes.</summary>
        Friend InnerCommand As SqliteCommand

        Protected Sub New(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean)
            m_Inner = InnerReader
            m_Connection = Connection
            m_bCloseConnection = bCloseConnection
            SyncLock Connection.SyncRoot
                Connection.OpenReaders.Add(Me)
            End SyncLock
        End Sub

        Public Overrides Function Read() As Boolean
            Try
                SyncLock m_Connection.SyncRoot
                    Return m_Inner.Read()
                End SyncLock
            Catch ex As SqliteException
                Throw m_Connection.CreateException(clsSqlText.ErrorText(ex), clsSqliteConnection.E_FAIL, ex)
            End Try
        End Function

        Public Overrides Function NextResult() As Boolean
            SyncLock m_Connection.SyncRoot
                Return m_Inner.NextResult()
            End SyncLock
        End Function

        Public Overrides Sub Close()
            If m_Inner.IsClosed Then Exit Sub
            SyncLock m_Connection.SyncRoot
                m_Inner.Close()
                If InnerCommand IsNot Nothing Then InnerCommand.Dispose()
                m_Connection.OpenReaders.Remove(Me)
            End SyncLock
            If m_bCloseConnection AndAlso m_Connection.State = ConnectionState.Open Then m_Connection.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return m_Inner.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                ' Always 0: this reader does not nest.
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return m_Inner.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return m_Inner.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return m_Inner.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            For ix As Integer = 0 To m_Inner.FieldCount - 1
                If m_Inner.GetName(ix) = name Then Return ix
            Next
            For ix As Integer = 0 To m_Inner.FieldCount - 1
                If String.Equals(m_Inner.GetName(ix), name, StringComparison.OrdinalIgnoreCase) Then Return ix
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return m_Inner.GetName(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            SyncLock m_Connection.SyncRoot
                Return m_Inner.GetValue(ordinal)
            End SyncLock
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim iCount As Integer = Math.Min(values.Length, FieldCount)
            For ix As Integer = 0 To iCount - 1
                values(ix) = GetValue(ix)
            Next
            Return iCount
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return m_Inner.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return m_Inner.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            SyncLock m_Connection.SyncRoot
                Return m_Inner.GetSchemaTable()
            End SyncLock
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>
        ''' The typed getters here and below convert whatever SQLite stored through Convert:
        ''' GetBoolean gives True for the integer 1, and GetInt32 gives 12 for the text "12".
        ''' OleDbDataReader performs no conversion and throws InvalidCastException when the column
        ''' is not of the asked type.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            SyncLock m_Connection.SyncRoot
                Return m_Inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
            End SyncLock
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            SyncLock m_Connection.SyncRoot
                Return m_Inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
            End SyncLock
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Dim oValue As Object = GetValue(ordinal)
            ' Guids are also accepted as their text form, since Open sets BinaryGUID to False and
            ' Mono.Data.Sqlite then stores them as text.
            If TypeOf oValue Is Guid Then Return CType(oValue, Guid)
            Return New Guid(Convert.ToString(oValue))
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

    End Class

#End Region

#Region " clsSqliteTransaction "

    Public MustInherit Class clsSqliteTransaction
        Inherits DbTransaction

        Private ReadOnly m_Inner As SqliteTransaction
        Private ReadOnly m_Connection As clsSqliteConnection

        Protected Sub New(ByVal InnerTransaction As SqliteTransaction, ByVal Connection As clsSqliteConnection)
            m_Inner = InnerTransaction
            m_Connection = Connection
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                ' Always ReadCommitted, whatever level was asked for in BeginTransaction.
                Return IsolationLevel.ReadCommitted
            End Get
        End Property

        Public Overrides Sub Commit()
            Try
                SyncLock m_Connection.SyncRoot
                    m_Inner.Commit()
                End SyncLock
            Catch ex As SqliteException
                Throw m_Connection.CreateException(clsSqlText.ErrorText(ex), clsSqliteConnection.E_FAIL, ex)
            End Try
        End Sub

        Public Overrides Sub Rollback()
            Try
                SyncLock m_Connection.SyncRoot
                    m_Inner.Rollback()
                End SyncLock
            Catch ex As SqliteException
                Throw m_Connection.CreateException(clsSqlText.ErrorText(ex), clsSqliteConnection.E_FAIL, ex)
            End Try
        End Sub

    End Class

#End Region

End Namespace
