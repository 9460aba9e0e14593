' Keeps the logged-in user and database system information for the DB base implementation, and
' runs three read-only queries over the user, user-group and menu authorization tables. Each query
' method builds a command from GetNewDBCommand on the shared DBConn, executes it and hands the
' open reader back through its ByRef argument. A True result only means the command ran; reading
' and closing the reader is left to the caller. Any exception is logged through m_ILogError and
' turned into False.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Common
Imports ch.daltador.utils.Log.Error

Namespace DB.Common
    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData
        Implements IDBSystem


#Region "Members & Properties"

#Region "DB Parameter"
#End Region

#Region "TS Tab - Node: Stammdaten - Backoffice - Users"

        ''' <summary>
        ''' Backing fields for the IDBSystem properties below; the setters store whatever is passed,
        ''' including Nothing, without any checks.
        ''' </summary>
        Private m_LogedInUser As KnowHowDB.Model.DB.modUser
        Private m_DBInformation As KnowHowDB.Model.DB.modSystemInfo

        Public Property LogedInUser() As KnowHowDB.Model.DB.modUser Implements IDBSystem.LogedInUser
            Get
                Return Me.m_LogedInUser
            End Get
            Set(ByVal Value As KnowHowDB.Model.DB.modUser)
                Me.m_LogedInUser = Value
            End Set
        End Property

        Public Property DBInformation() As KnowHowDB.Model.DB.modSystemInfo Implements IDBSystem.DBInformation
            Get
                Return Me.m_DBInformation
            End Get
            Set(ByVal Value As KnowHowDB.Model.DB.modSystemInfo)
                Me.m_DBInformation = Value
            End Set
        End Property
#End Region

#End Region

#Region "TS Tab - Node: Stammdaten - Backoffice - Users"

#Region "TS_UserGroup"

        ''' <summary>
        ''' Returns a DataReader with all UserGroups that have minimum one Menue Authorization
        ''' </summary>
        ''' <param name="DBDataReader">contains Reader to process within DB Base Implementation Class</param>
        ''' <returns>True for Success, False for Failure</returns>
        Private Function DB_GetActiveUserGroupsForAuthorization(ByRef DBDataReader As DbDataReader) As Boolean

            Try

                ' DBConn must already be open, because ExecuteReader fails on a closed connection,
                ' and that failure ends in the Catch below.
                Dim DBComNextID As DbCommand = Me.GetNewDBCommand()
                DBComNextID.Connection = Me.DBConn
                ' The inner join keeps only groups with at least one TS_MenueAuthorization row,
                ' and GROUP BY folds the many authorization rows per group into one; a group with
                ' three authorization rows yields a single row of ID and name.
                DBComNextID.CommandText = "SELECT TS_MenueAuthorization.TS_MenueAuthorization_UserGroupID, TS_UserGroup.TS_UserGroup_UserGroup FROM TS_UserGroup INNER JOIN TS_MenueAuthorization ON " & _
                                          "TS_UserGroup.TS_UserGroup_UserGroupID = TS_MenueAuthorization.TS_MenueAuthorization_UserGroupID " & _
                                          "GROUP BY TS_MenueAuthorization.TS_MenueAuthorization_UserGroupID, TS_UserGroup.TS_UserGroup_UserGroup"

                ' If this throws, DBDataReader is never assigned, so the caller's variable keeps
                ' whatever it held before.
                DBDataReader = DBComNextID.ExecuteReader()

                Return True

            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetActiveUsersForAuthorization", "", True, Me.m_ILogError, ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns a DataReader with all Users that have minimum one Menue Authorization
        ''' </summary>
        ''' <param name="DBDataReader">contains Reader to process within DB Base Implementation Class</param>
        ''' <returns>True for Success, False for Failure</returns>
        Private Function DB_GetActiveUsersForAuthorization(ByRef DBDataReader As DbDataReader) As Boolean

            Try

                Dim DBComNextID As DbCommand = Me.GetNewDBCommand()
                DBComNextID.Connection = Me.DBConn
                ' Same join-and-group pattern as the group query, giving one row for each user ID
                ' and name pair that appears in TS_MenueAuthorization.
                DBComNextID.CommandText = "SELECT TS_MenueAuthorization.TS_MenueAuthorization_UserID, TS_User.TS_User_UserName FROM TS_User INNER JOIN TS_MenueAuthorization ON " & _
                                          "TS_User.TS_User_UserID =TS_MenueAuthorization.TS_MenueAuthorization_UserID " & _
                                          "GROUP BY TS_MenueAuthorization.TS_MenueAuthorization_UserID, TS_User.TS_User_UserName"

                DBDataReader = DBComNextID.ExecuteReader()

                Return True

            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetActiveUsersForAuthorization", "", True, Me.m_ILogError, ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Check if AllUsers UserGroupID exist
        ''' </summary>
        ''' <returns>True for Exist, False for not Exist</returns>
        Private Function DB_GetUserGroupAllUsers(ByRef DBDataReader As DbDataReader) As Boolean
            Try

                Dim DBComNextID As DbCommand = Me.GetNewDBCommand()
                DBComNextID.Connection = Me.DBConn

                ' One-element array (upper bound 0); parameters are named by their index, so the
                ' single one is called 0 and is referenced as @0 in the SQL.
                Dim DBparNextID(0) As DbParameter

                For i As Integer = 0 To DBparNextID.GetUpperBound(0)
                    DBparNextID(i) = Me.GetNewDBParameter()
                    DBparNextID(i).ParameterName = CStr(i)
                Next

                ' Matches only rows whose TS_UserGroup_IsAllUsers flag is true.
                DBparNextID(0).Value = True

                DBComNextID.CommandText = "SELECT * FROM TS_UserGroup WHERE TS_UserGroup_IsAllUsers = @" + DBparNextID(0).ParameterName + " "

                For i As Integer = 0 To DBparNextID.GetUpperBound(0)
                    DBComNextID.Parameters.Add(DBparNextID(i))
                Next

                DBDataReader = DBComNextID.ExecuteReader()

                ' True means the query ran, not that such a group exists; the caller learns that
                ' only by reading a row from the reader.
                Return True

            Catch ex As Exception

                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUserGroupAllUsers", "", True, Me.m_ILogError, ex)

                Return False

            End Try

        End Function

#End Region

#End Region

    End Class
End Namespace
