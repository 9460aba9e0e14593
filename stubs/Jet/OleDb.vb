' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 OLE DB provider (Access database
' files). Mono has no working OleDb and Linux no Jet: these types, compiled into the program,
' keep the members the program calls and hand the work on to SQLite (SqliteCore.vb). A .khd /
' .khm database is a SQLite file. Kept from Jet: the database password stored in the file
' (table MSysDatabasePassword; a wrong password fails Open, ALTER DATABASE PASSWORD changes it
' on an exclusive connection), Mode=Share Exclusive, NOW() and its time offsets, DELETE * FROM,
' UPDATE ... INNER JOIN ... SET, parameters bound by position.

Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports SqliteStandIn

Namespace Global.System.Data.OleDb

#Region " OleDbConnection "

    Public Class OleDbConnection
        Inherits clsSqliteConnection

        ''' <summary>The table in the database file holding the database password (no row: no password).</summary>
        Friend Const PASSWORD_TABLE As String = "MSysDatabasePassword"

        Private Const DB_SEC_E_AUTH_FAILED As Integer = -2147217843
        Private Const REGDB_E_CLASSNOTREG As Integer = -2147221164

        Private m_sPassword As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(MyBase.BeginTransaction(), OleDbTransaction)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Protected Overrides Function NewTransaction(ByVal InnerTransaction As SqliteTransaction) As clsSqliteTransaction
            Return New OleDbTransaction(InnerTransaction, Me)
        End Function

        Protected Overrides Sub ReadConnectionString(ByVal dicKeys As Dictionary(Of String, String))
            Dim sValue As String = Nothing
            If ReadIndexServiceConnectionString(dicKeys) Then Exit Sub
            If dicKeys.TryGetValue("Provider", sValue) AndAlso sValue <> "" _
               AndAlso Not sValue.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) _
               AndAlso Not sValue.StartsWith("Microsoft.ACE.OLEDB", StringComparison.OrdinalIgnoreCase) Then
                Throw CreateException("The '" & sValue & "' provider is not registered on the local machine.", REGDB_E_CLASSNOTREG, Nothing)
            End If
            If dicKeys.TryGetValue("Data Source", sValue) Then Me.DatabaseFile = sValue
            m_sPassword = ""
            If dicKeys.TryGetValue("Jet OLEDB:Database Password", sValue) Then m_sPassword = sValue
            ' Share Exclusive (or its number, 12) keeps every other connection off the file.
            If dicKeys.TryGetValue("Mode", sValue) Then
                Me.IsExclusive = sValue.IndexOf("Exclusive", StringComparison.OrdinalIgnoreCase) >= 0 OrElse sValue.Trim = "12"
            End If
        End Sub

        ''' <summary>Jet refuses to open a database whose password was not given.</summary>
        Protected Overrides Sub OnOpened()
            If GetStoredPassword() <> m_sPassword Then
                Throw CreateException("Not a valid password.", DB_SEC_E_AUTH_FAILED, Nothing)
            End If
        End Sub

        Friend Function GetStoredPassword() As String
            If CLng(ExecuteInnerScalar("SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = @p1", PASSWORD_TABLE)) = 0 Then Return ""
            Dim oPassword As Object = ExecuteInnerScalar("SELECT Password FROM " & PASSWORD_TABLE)
            If oPassword Is Nothing OrElse TypeOf oPassword Is DBNull Then Return ""
            Return CStr(oPassword)
        End Function

        Friend Sub SetStoredPassword(ByVal sPassword As String)
            ExecuteInnerNonQuery("CREATE TABLE IF NOT EXISTS " & PASSWORD_TABLE & " (Password TEXT)")
            ExecuteInnerNonQuery("DELETE FROM " & PASSWORD_TABLE)
            If sPassword <> "" Then ExecuteInnerNonQuery("INSERT INTO " & PASSWORD_TABLE & " (Password) VALUES (@p1)", sPassword)
        End Sub

        Protected Friend Overrides Function CreateException(ByVal sMessage As String, ByVal iErrorCode As Integer, ByVal exInner As Exception) As DbException
            Return New OleDbException(sMessage, iErrorCode, exInner)
        End Function

        Protected Friend Overrides ReadOnly Property BindsByPosition As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' ALTER DATABASE PASSWORD new old, each [text] or null: only on an exclusive connection,
        ''' and only when old is the current password.
        ''' </summary>
        Protected Friend Overrides Function ExecuteSpecial(ByVal sSql As String, ByRef oResult As Object) As Boolean
            Dim mAlter As Match = Regex.Match(sSql, "^\s*ALTER\s+DATABASE\s+PASSWORD\s+(\[[^\]]*\]|\S+)\s+(\[[^\]]*\]|\S+)\s*;?\s*$", RegexOptions.IgnoreCase)
            If Not mAlter.Success Then Return False
            If Not Me.IsExclusive Then
                Throw CreateException("You cannot change the password of a database that is not opened exclusively.", E_FAIL, Nothing)
            End If
            If PasswordArgument(mAlter.Groups(2).Value) <> GetStoredPassword() Then
                Throw CreateException("Not a valid password.", DB_SEC_E_AUTH_FAILED, Nothing)
            End If
            SetStoredPassword(PasswordArgument(mAlter.Groups(1).Value))
            oResult = Nothing
            Return True
        End Function

        Private Shared Function PasswordArgument(ByVal sArgument As String) As String
            If sArgument.StartsWith("[") Then Return sArgument.Substring(1, sArgument.Length - 2)
            If String.Equals(sArgument, "null", StringComparison.OrdinalIgnoreCase) Then Return ""
            Return sArgument
        End Function

        ''' <summary>Jet SQL the program sends, rewritten for SQLite (string literals are masked).</summary>
        Protected Friend Overrides Function RewriteSql(ByVal sMaskedSql As String) As String
            If m_bIndexService Then Return RewriteIndexServiceSql(sMaskedSql)
            Dim sSql As String = sMaskedSql
            Dim dtNow As DateTime = clsSqlText.Now
            ' { fn NOW() } is the ODBC form of NOW().
            sSql = Regex.Replace(sSql, "\{\s*fn\s+now\s*\(\s*\)\s*\}", "NOW()", RegexOptions.IgnoreCase)
            ' NOW()-#00.10.00#: a time literal taken from now (here 10 minutes).
            sSql = Regex.Replace(sSql, "\bNOW\s*\(\s*\)\s*([-+])\s*#(\d{1,2})[.:](\d{1,2})[.:](\d{1,2})#", _
                Function(m As Match) As String
                    Dim tsOffset As New TimeSpan(CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), CInt(m.Groups(4).Value))
                    Return clsSqlText.DateLiteral(If(m.Groups(1).Value = "-", dtNow - tsOffset, dtNow + tsOffset))
                End Function, RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "\bNOW\s*\(\s*\)", clsSqlText.DateLiteral(dtNow), RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
            ' UPDATE a INNER JOIN b ON x SET a.c = ... WHERE w  ->  UPDATE a SET c = ... FROM b WHERE (x) AND (w)
            Dim mUpdate As Match = Regex.Match(sSql, "^\s*UPDATE\s+(?<a>\S+)\s+INNER\s+JOIN\s+(?<b>\S+)\s+ON\s+(?<on>.+?)\s+SET\s+(?<set>.+?)(?:\s+WHERE\s+(?<where>.+?))?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If mUpdate.Success Then
                Dim sTable As String = Regex.Escape(mUpdate.Groups("a").Value.Trim("["c, "]"c))
                Dim sSet As String = Regex.Replace(mUpdate.Groups("set").Value, "(^|,)\s*\[?" & sTable & "\]?\.", "$1 ", RegexOptions.IgnoreCase)
                sSql = "UPDATE " & mUpdate.Groups("a").Value & " SET " & sSet & " FROM " & mUpdate.Groups("b").Value & " WHERE (" & mUpdate.Groups("on").Value & ")"
                If mUpdate.Groups("where").Success Then sSql &= " AND (" & mUpdate.Groups("where").Value & ")"
            End If
            Return sSql
        End Function

    End Class

#End Region

#Region " OleDbCommand, OleDbParameter, OleDbDataReader, OleDbTransaction "

    Public Class OleDbCommand
        Inherits clsSqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            Me.CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return CType(MyBase.ExecuteReader(), OleDbDataReader)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return CType(MyBase.ExecuteReader(behavior), OleDbDataReader)
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter
        End Function

        Protected Overrides Function NewDataReader(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean) As clsSqliteDataReader
            Return New OleDbDataReader(InnerReader, Connection, bCloseConnection)
        End Function

    End Class

    Public Class OleDbParameter
        Inherits clsSqliteParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.ParameterName = name
            Me.Value = value
        End Sub

    End Class

    Public Class OleDbDataReader
        Inherits clsSqliteDataReader

        Friend Sub New(ByVal InnerReader As SqliteDataReader, ByVal Connection As clsSqliteConnection, ByVal bCloseConnection As Boolean)
            MyBase.New(InnerReader, Connection, bCloseConnection)
        End Sub

    End Class

    Public Class OleDbTransaction
        Inherits clsSqliteTransaction

        Friend Sub New(ByVal InnerTransaction As SqliteTransaction, ByVal Connection As OleDbConnection)
            MyBase.New(InnerTransaction, Connection)
        End Sub

    End Class

#End Region

#Region " OleDbDataAdapter, OleDbException "

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

    End Class

    Public Class OleDbException
        Inherits DbException

        ''' <param name="iErrorCode">The HRESULT Jet gives (ErrorCode).</param>
        Public Sub New(ByVal sMessage As String, ByVal iErrorCode As Integer, ByVal exInner As Exception)
            MyBase.New(sMessage, exInner)
            Me.HResult = iErrorCode
        End Sub

    End Class

#End Region

End Namespace
