' Gives the knowledge base its SQL Server access. It turns environment settings into a connection
' string and a connection object, hands out SqlClient commands, parameters and transactions behind
' the common base types, and runs queries for users, user groups, moving locks and history copies.
' Every query method uses the inherited DBConn, so SetDBConnection must run first, and the
' connection must be open before the queries run, because none of the methods here opens it.
' Failures are logged through the shared error logger and come back as False, Nothing or an empty
' string rather than as exceptions.
Imports KnowHowDB.DB.Common
Imports System.Data.SqlClient
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Data.Common
Imports KnowHowDB.Model.DB

Namespace DB.Sql
Public Class clsDBSqlImpl
    Inherits clsDBBaseImpl
    Implements IDBSql

#Region "Members"
    ''' <summary>
    ''' Holds the final connection string built by SetDBConnection; it is also the string used to
    ''' create DBConn.
    ''' </summary>
    Private m_sDBConnectionString As String
    ''' <summary>
    ''' Set once in the constructor and passed to every ErrorOccured call, so each logged failure
    ''' goes through the same logger.
    ''' </summary>
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError

    ''' <summary>
    ''' Wrapped around search text on both sides so LIKE matches anywhere in the column, e.g. "ann"
    ''' becomes "%ann%"; empty text becomes "%%", which matches every non-null value.
    ''' </summary>
    Private m_sWC As String = "%"

    Private m_DBParameterModifiedDateFrom As System.Data.Common.DbParameter
    Private m_DBParameterModifiedDateTo As System.Data.Common.DbParameter
    Private m_DBParameterCategoryID As System.Data.Common.DbParameter
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private, so instances come only from GetInstance; if obtaining the logger fails, the error
    ''' is reported while m_ILogError is still Nothing.
    ''' </summary>
    Private Sub New()
        Try
            ' init the log error
            Me.m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "Sub New", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each call creates a new instance with its own connection string and connection, not a shared
    ''' one.
    ''' </summary>
    Public Shared Function GetInstance() As clsDBSqlImpl
        Return New clsDBSqlImpl
    End Function
#End Region

#Region "Public Properties: Database Connection etc"
    Public Property DBConnectionString() As String
        Get
            Return Me.m_sDBConnectionString
        End Get
        Set(ByVal Value As String)
            Me.m_sDBConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Concatenates the environment's data source, catalog, user ID and password into one SqlClient
    ''' string and enables MultipleActiveResultSets so several readers can stay open on one
    ''' connection; returns an empty string on failure so SetDBConnection can reject it.
    ''' </summary>
    Private Function GetConnectionString(ByRef Environment As ch.daltador.utils.Xml.Config.modEnvironment) As String
        Try
            Return "Data Source=" & Environment.DBDataSource & ";Initial Catalog=" & Environment.DBInitialCatalog & ";" & "Persist Security Info=;User ID=" & Environment.DBUserID & ";Password=" & Environment.DBPassword & ";MultipleActiveResultSets= TRUE"
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "GetConnectionString", "", True, Me.m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' An explicit ConnectionString on the environment takes priority over the built one, but the
    ''' password is always taken from DBPassword and appended. On success DBConn is replaced with a
    ''' new, unopened SqlConnection; on failure DBConn is left as it was and False is returned.
    ''' </summary>
    Public Function SetDBConnection(ByRef Environment As ch.daltador.utils.Xml.Config.modEnvironment) As Boolean Implements IDBSql.SetDBConnection
        Dim sConnectionString As String
        Try
            ' Only an empty configured string falls back to building one from the individual
            ' settings.
            If (Environment.ConnectionString = "") Then
                sConnectionString = GetConnectionString(Environment)
                If (sConnectionString = "") Then
                    Return False
                End If
            Else
                sConnectionString = Environment.ConnectionString
                ' Without the separator, the password key would be glued onto the last value, e.g.
                ' "Initial Catalog=KB" would become "Initial Catalog=KBPassword=...".
                If (Not sConnectionString.EndsWith(";")) Then
                    sConnectionString &= ";"
                End If
                sConnectionString &= "Password=" & Environment.DBPassword
            End If
            Me.DBConnectionString = sConnectionString
            ' set the db connection
            Me.DBConn = New SqlConnection(Me.DBConnectionString)
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "SetDBDataConnection", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function
#End Region

#Region "Public Methods: IDB"
    Public Overloads Overrides Function ChangeDatabasePassword(ByRef I_Config As ch.daltador.utils.Xml.Config.IConfig, ByRef hashDBPWD As Hashtable) As Boolean Implements IDBSql.ChangeDatabasePassword
        Try
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "ChangeDatabasePassword", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function
    Public Overrides Function CompactDatabase(ByRef IConfig As ch.daltador.utils.Xml.Config.IConfig) As Boolean Implements IDBSql.CompactDatabase
        Try
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "CompactDatabase", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a SqlCommand typed as DbCommand; the query methods below build their commands only
    ''' through this method.
    ''' </summary>
    Public Overrides Function GetNewDBCommand() As System.Data.Common.DbCommand
        Try
            Return New SqlCommand
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "GetNewDBCommand", "", True, Me.m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a SqlParameter typed as DbParameter; the query methods below create every parameter
    ''' through this method.
    ''' </summary>
    Public Overrides Function GetNewDBParameter() As System.Data.Common.DbParameter
        Try
            Return New SqlParameter
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "GetNewDBParameter", "", True, Me.m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Starts a transaction on the given connection, which must already be open; on failure it
    ''' returns Nothing, so a caller that uses the result fails later and ends in its own Catch.
    ''' </summary>
    Public Overrides Function GetNewDBTransaction(ByRef Connection As System.Data.Common.DbConnection) As System.Data.Common.DbTransaction
        Try
            Dim sqlTransaction As SqlTransaction
            sqlTransaction = CType(Connection.BeginTransaction, SqlTransaction)
            Return sqlTransaction
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "GetNewDBTransaction", "", True, Me.m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    Public Overrides Function GetDBType() As String
        Try
            Return CStr(1)
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBDataSqlImpl", "GetDBType", "", True, Me.m_ILogError, ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Places a moving lock on every item in one transaction. A row is updated only if it is
    ''' unlocked, if its lock is older than 30 minutes, or if this same user already holds it. The
    ''' commit happens only when the total of updated rows equals the list count, so the locks are
    ''' all-or-nothing: with 3 items where one is freshly locked by another user, 2 rows update and
    ''' everything rolls back with False. An empty list gives 0 = 0, so it commits and returns True.
    ''' </summary>
    Public Overrides Function DB_LockRecordsForMoving(ByRef RecursiveList As System.Collections.Generic.List(Of KnowHowDB.Model.DB.modKnowHowItemShort), ByVal guidUserID As System.Guid, ByVal sUserName As String) As Boolean
        Dim DBTransaction As System.Data.Common.DbTransaction = Nothing
        Dim DBParameterRecordID As System.Data.Common.DbParameter
        Dim DBParameterUserID1 As System.Data.Common.DbParameter
        Dim DBParameterUserID2 As System.Data.Common.DbParameter
        Dim DBParameterUserName As System.Data.Common.DbParameter
        Dim iSumOfUpdatedRowsInDB As Integer
        Dim iUpdatedRows As Integer
        Dim iRowNumber As Integer
        Dim DBCommand As System.Data.Common.DbCommand
        Dim modKnowHowItem As Model.DB.modKnowHowItemShort
        Try
            ' init
            iUpdatedRows = 0
            ' Running total compared with RecursiveList.Count after the loop decides commit or
            ' rollback.
            iSumOfUpdatedRowsInDB = 0
            ' Index appended to parameter names, so the third item gets RecordID2, UserID12,
            ' UserID22 and UserName2.
            iRowNumber = 0
            ' get a db transaction
            DBTransaction = Me.GetNewDBTransaction(Me.DBConn)
            '
            For Each modKnowHowItem In RecursiveList
                '
                DBCommand = GetNewDBCommand()
                ' The command must use the same connection and the pending transaction; SqlClient
                ' refuses to run a command without its Transaction set while the connection has
                ' one open.
                DBCommand.Connection = Me.DBConn
                DBCommand.Transaction = DBTransaction
                '
                DBParameterRecordID = Me.GetNewDBParameter
                DBParameterRecordID.ParameterName = "RecordID" & iRowNumber.ToString
                DBParameterRecordID.Value = modKnowHowItem.RecordID
                '
                DBParameterUserID1 = Me.GetNewDBParameter
                DBParameterUserID1.ParameterName = "UserID1" & iRowNumber.ToString
                DBParameterUserID1.Value = guidUserID
                '
                DBParameterUserID2 = Me.GetNewDBParameter
                ' The same user ID is bound under two names because the SQL uses it twice: once as
                ' the new lock owner and once in the ownership test.
                DBParameterUserID2.ParameterName = "UserID2" & iRowNumber.ToString
                DBParameterUserID2.Value = guidUserID
                '
                DBParameterUserName = Me.GetNewDBParameter
                DBParameterUserName.ParameterName = "UserName" & iRowNumber.ToString
                DBParameterUserName.Value = sUserName
                '
                DBCommand.CommandText = "Update T_KnowHow " & _
                    "Set T_KnowHow_MovingLockingDate = {fn now() }, T_KnowHow_MovingLockingUserID = @" & DBParameterUserID1.ParameterName & ", T_KnowHow_MovingLockingUserName = @" & DBParameterUserName.ParameterName & " " & _
                    "Where ( " & _
                    "(T_KnowHow_RecordID = @" & DBParameterRecordID.ParameterName & ") and " & _
                    "(T_KnowHow_MovingLockingDate is null or " & _
                    "T_KnowHow_MovingLockingDate < DateAdd(mi, -30, getdate()) or " & _
                    "T_KnowHow_MovingLockingUserID = @" & DBParameterUserID2.ParameterName & ") " & _
                ")"
                '
                DBCommand.Parameters.Add(DBParameterUserID1)
                ' SqlClient binds parameters by name, so the order in which they are added does
                ' not have to match their order in the SQL text.
                DBCommand.Parameters.Add(DBParameterUserName)
                DBCommand.Parameters.Add(DBParameterRecordID)
                DBCommand.Parameters.Add(DBParameterUserID2)
                '
                iUpdatedRows = DBCommand.ExecuteNonQuery()
                iSumOfUpdatedRowsInDB += iUpdatedRows
                iRowNumber += 1
            Next
            '
            If iSumOfUpdatedRowsInDB = RecursiveList.Count Then
                DBTransaction.Commit()
                Return True
            End If
            '
            DBTransaction.Rollback()
            Return False
        Catch ex As Exception
            ' Undoes any locks already taken in this transaction before the failure is logged.
            If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBSystemSqlImpl", "DB_LockRecordsForMoving", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Finds users whose name contains the search text and returns them ordered by name. The open
    ''' reader is handed back through DBDataReader; the caller must read and close it, and it stays
    ''' tied to DBConn.
    ''' </summary>
    Public Overrides Function DB_GetUsers(ByRef sSearchForUserName As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
        Dim dbCommand As System.Data.Common.DbCommand
        Dim DBParameters() As System.Data.Common.DbParameter
        Dim i As Integer
        Dim j As Integer
        Try
            dbCommand = Me.GetNewDBCommand
            dbCommand.Connection = Me.DBConn
            '
            ReDim DBParameters(0)
            ' Parameters are named by their index, so the single parameter here appears in the SQL
            ' as @0.
            For i = 0 To DBParameters.GetUpperBound(0)
                DBParameters(i) = Me.GetNewDBParameter
                DBParameters(i).ParameterName = CStr(i)
            Next i
            '
            DBParameters(0).Value = m_sWC & sSearchForUserName & m_sWC
            '
            dbCommand.CommandText = "SELECT * FROM TS_User WHERE TS_User.TS_User_UserName like @" & DBParameters(0).ParameterName & " Order by TS_User.TS_User_UserName"
            For j = 0 To DBParameters.GetUpperBound(0)
                dbCommand.Parameters.Add(DBParameters(j))
            Next
            '
            DBDataReader = dbCommand.ExecuteReader
            '
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBSystemSqlImpl", "DB_GetAllUsers", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the groups this user belongs to whose name contains the search text; the inner join
    ''' drops any group with no membership row for that user.
    ''' </summary>
    Public Overrides Function DB_GetUserGroups(ByVal guidUserID As System.Guid, ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
        Dim dbCommand As System.Data.Common.DbCommand
        Dim DBParameters() As System.Data.Common.DbParameter
        Dim i As Integer
        Dim j As Integer
        '
        Try
            dbCommand = Me.GetNewDBCommand
            dbCommand.Connection = Me.DBConn
            '
            ReDim DBParameters(1)
            For i = 0 To DBParameters.GetUpperBound(0)
                DBParameters(i) = Me.GetNewDBParameter
                DBParameters(i).ParameterName = CStr(i)
            Next i
            '
            DBParameters(0).Value = guidUserID
            ' Index 0 carries the user ID and index 1 the wildcard-wrapped name pattern, matching
            ' @0 and @1 in the SQL below.
            DBParameters(1).Value = m_sWC & sSearchText & m_sWC
            '
            dbCommand.CommandText = "SELECT TS_UserAndGroup.TS_UserAndGroup_UserID, TS_UserGroup.* FROM TS_UserGroup INNER JOIN TS_UserAndGroup ON TS_UserGroup.TS_UserGroup_UserGroupID = TS_UserAndGroup.TS_UserAndGroup_UserGroupID WHERE TS_UserAndGroup.TS_UserAndGroup_UserID = @" & DBParameters(0).ParameterName & " and TS_UserGroup.TS_UserGroup_UserGroup like @" & DBParameters(1).ParameterName & ""
            For j = 0 To DBParameters.GetUpperBound(0)
                dbCommand.Parameters.Add(DBParameters(j))
            Next
            '
            DBDataReader = dbCommand.ExecuteReader
            '
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBSystemSqlImpl", "DB_GetUserGroups(guid,string,DBDataReader)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns every group whose name contains the search text, across all users; without an ORDER
    ''' BY the row order is not fixed.
    ''' </summary>
    Public Overrides Function DB_GetUserGroups(ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
        Dim dbCommand As System.Data.Common.DbCommand
        Dim DBParameters() As System.Data.Common.DbParameter
        Dim i As Integer
        Dim j As Integer
        '
        Try
            dbCommand = Me.GetNewDBCommand
            dbCommand.Connection = Me.DBConn
            '
            ReDim DBParameters(0)
            For i = 0 To DBParameters.GetUpperBound(0)
                DBParameters(i) = Me.GetNewDBParameter
                DBParameters(i).ParameterName = CStr(i)
            Next i
            '
            DBParameters(0).Value = m_sWC & sSearchText & m_sWC
            '
            dbCommand.CommandText = "SELECT * FROM TS_UserGroup WHERE TS_UserGroup.TS_UserGroup_UserGroup like @" & DBParameters(0).ParameterName & ""
            For j = 0 To DBParameters.GetUpperBound(0)
                dbCommand.Parameters.Add(DBParameters(j))
            Next
            '
            DBDataReader = dbCommand.ExecuteReader
            '
            Return True
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBSystemSqlImpl", "DB_GetUserGroups(String, DBDataReader)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the current T_KnowHow row into T_KnowHowHistory under a new history ID. The given
    ''' user becomes the modifier and the server time becomes ModDate; every other column is copied
    ''' as it stands. If no row has that record ID, the INSERT ... SELECT inserts nothing and the
    ''' method still returns True.
    ''' </summary>
    Public Overrides Function DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(ByVal guidKnowHowID As System.Guid, ByVal guidUserID As System.Guid, ByVal sUserName As String) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim DBCommand As System.Data.Common.DbCommand
        Dim DBParameters() As System.Data.Common.DbParameter
        Dim DBTransaction As System.Data.Common.DbTransaction = Nothing
        Try
            DBTransaction = Me.GetNewDBTransaction(Me.DBConn)
            DBCommand = Me.GetNewDBCommand
            DBCommand.Connection = Me.DBConn
            '
            ReDim DBParameters(3)
            For i = 0 To DBParameters.GetUpperBound(0)
                DBParameters(i) = Me.GetNewDBParameter
                DBParameters(i).ParameterName = CStr(i)
            Next i
            '
            DBParameters(0).Value = Guid.NewGuid
            DBParameters(1).Value = guidUserID
            DBParameters(2).Value = sUserName
            DBParameters(3).Value = guidKnowHowID
            '
            DBCommand.CommandText = "INSERT INTO T_KnowHowHistory ( [T_KnowHowHistory_KnowHowHistoryID], " & _
                                "[T_KnowHowHistory_RecordID], " & _
                                "[T_KnowHowHistory_CategoryID], " & _
                                "[T_KnowHowHistory_LinkRecordID], " & _
                                "[T_KnowHowHistory_RecordType], " & _
                                "[T_KnowHowHistory_FullPath], " & _
                                "[T_KnowHowHistory_Title], " & _
                                "[T_KnowHowHistory_Divers], " & _
                                "[T_KnowHowHistory_DiversJustText], " & _
                                "[T_KnowHowHistory_UserID], " & _
                                "[T_KnowHowHistory_UserName], " & _
                                "[T_KnowHowHistory_RecordPassword], " & _
                                "[T_KnowHowHistory_SpecialText], " & _
                                "[T_KnowHowHistory_InsertDate], " & _
                                "[T_KnowHowHistory_ModByUserID], " & _
                                "[T_KnowHowHistory_ModByUserName], " & _
                                "[T_KnowHowHistory_ModDate], " & _
                                "[T_KnowHowHistory_RecordIsDeleted], " & _
                                "[T_KnowHowHistory_Inherited], " & _
                                "[T_KnowHowHistory_Order], " & _
                                "[T_KnowHowHistory_ViewPercentage] " & _
                ") SELECT " & _
                " @" & DBParameters(0).ParameterName & _
                ", T_KnowHow_RecordID, " & _
                "T_KnowHow_CategoryID, " & _
                "T_KnowHow_LinkRecordID, " & _
                "T_KnowHow_RecordType, " & _
                " T_KnowHow_FullPath, " & _
                " T_KnowHow_Title, " & _
                "T_KnowHow_Divers, " & _
                " T_KnowHow_DiversJustText, " & _
                " T_KnowHow_UserID, " & _
                " T_KnowHow_UserName, " & _
                " T_KnowHow_RecordPassword, " & _
                " T_KnowHow_SpecialText, " & _
                " T_KnowHow_InsertDate, " & _
                " @" & DBParameters(1).ParameterName & ", " & _
                "@" & DBParameters(2).ParameterName & ", " & _
                "{ fn NOW() }, " & _
                " T_KnowHow_RecordIsDeleted, " & _
                " T_KnowHow_Inherited , " & _
                " T_KnowHow_Order, " & _
                " T_KnowHow_ViewPercentage" & _
                " FROM T_KnowHow where T_KnowHow_RecordID = @" & DBParameters(3).ParameterName & ""
            '
            For j = 0 To DBParameters.GetUpperBound(0)
                DBCommand.Parameters.Add(DBParameters(j))
            Next
            '
            DBCommand.Transaction = DBTransaction
            ' The scalar result of the INSERT is not used; only success or an exception matters
            ' here.
            DBCommand.ExecuteScalar()
            DBTransaction.Commit()
            '
            Return True
        Catch ex As Exception
            If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBSystemSqlImpl", "DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
