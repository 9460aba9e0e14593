' Reads and writes user and user-group rows in the TS_User and TS_UserGroup tables as part of a
' partial, abstract data-access class. Every method gets a command from GetNewDBCommand on the
' shared DBConn, creates parameters named by their array index, and binds values by position.
' Writes run inside a transaction from GetNewDBTransaction, which is committed after the statement
' succeeds and rolled back in the catch block. Reads hand the caller an open DbDataReader through
' a ByRef argument. Failures are logged through clsLogError with m_ILogError and turned into
' False, or swallowed entirely by the two Subs. Three text-search overloads are left abstract for
' each concrete database subclass.
Option Strict Off
Option Explicit On

Imports KnowHowDB.Model
Imports System.Data.Common
Imports ch.daltador.utils.Log.[Error]
Imports ch.daltador.frmwk.Forms
Imports KnowHowDB.DB.Common
Imports ch.daltador.utils.Validate

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements DB.Common.IDBData, DB.Common.IDBSystem


#Region "Vars"

#End Region

#Region "Public/Private Procedures"

#End Region

#Region "Interface Implementation IDBData"

    ''' <summary>
    ''' Writes one user's layout and search preferences to that user's TS_User row in a single
    ''' UPDATE. Seventeen arguments map directly to columns. Four arguments (mark found words,
    ''' export path, search in links, local index service) share the single TS_User_Divers_Options
    ''' column as a packed string.
    ''' </summary>
    Private Sub DB_SaveDiversMenueOptions(ByVal bShowStatusBar As Boolean, ByVal bShowTextBelowIcons As Boolean, ByVal iShowTaskPanelOnSearch As Integer, ByVal guidUserID As System.Guid, ByVal sSearchColumnOrder As String, ByVal sSearchColumnWidth As String, ByVal sLinkListColumnOrder As String, ByVal sLinkListColumnWidth As String, ByVal sMainListColumnOrder As String, ByVal sMainListColumnWidth As String, ByVal sHistListColumnOrder As String, ByVal sHistListColumnWidth As String, ByVal bUser_Search_Increment As Boolean, ByVal bUser_Search_OnlyInTitle As Boolean, ByVal bUser_Search_OnlyRecords As Boolean, ByVal bUser_Search_ShowCategoryPath As Boolean, ByVal sUser_Search_Combine As String, ByVal iViewMode As Integer, ByVal bUser_Search_MarkFoundWords As Boolean, ByVal bUser_Search_SearchInLinks As Boolean, ByVal sUser_Export_Path As String, ByVal sUser_IndexServiceLocal As String)
        Dim trans As DbTransaction = Nothing
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn

            ' There are nineteen slots, indexes 0 to 18. Slots 0 to 16 map to columns in the same
            ' order as the SET list below, slot 17 holds the packed string, and slot 18 holds the
            ' user ID for the WHERE clause. Adding a column means growing the array and keeping
            ' the SET list in step.
            Dim params(18) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                ' Under Option Strict Off the integer index is converted to a string, so the names
                ' become "0", "1" and so on. The SQL below writes them as "@0", "@1", so text and
                ' parameters match because both read the name from the same array element.
                params(i).ParameterName = i
            Next
            params(0).Value = bShowStatusBar
            params(1).Value = bShowTextBelowIcons
            params(2).Value = iShowTaskPanelOnSearch
            params(3).Value = sSearchColumnOrder
            params(4).Value = sSearchColumnWidth
            params(5).Value = sLinkListColumnOrder
            params(6).Value = sLinkListColumnWidth
            params(7).Value = sMainListColumnOrder
            params(8).Value = sMainListColumnWidth
            params(9).Value = sHistListColumnOrder
            params(10).Value = sHistListColumnWidth
            params(11).Value = bUser_Search_Increment
            params(12).Value = bUser_Search_OnlyInTitle
            params(13).Value = bUser_Search_OnlyRecords
            params(14).Value = bUser_Search_ShowCategoryPath
            params(15).Value = sUser_Search_Combine
            params(16).Value = iViewMode
            ' The four packed fields are written in a fixed order, each followed by ";sprt;":
            ' mark-found-words flag, export path, search-in-links flag, local index service. For
            ' example, True, "exp", False and "" give "1;sprt;exp;sprt;0;sprt;;sprt;". Whatever
            ' reads this column must split it in the same order.
            Dim sDivers As String = ""
            If bUser_Search_MarkFoundWords = True Then
                sDivers = sDivers & "1" + ";sprt;"
            Else : sDivers = sDivers & "0" + ";sprt;"
            End If
            sDivers = sDivers & sUser_Export_Path + ";sprt;"
            If bUser_Search_SearchInLinks = True Then
                sDivers = sDivers & "1" + ";sprt;"
            Else : sDivers = sDivers & "0" + ";sprt;"
            End If
            ' In VB a Nothing string compares equal to "", so Nothing also takes this branch. In
            ' that case only the separator is appended and the field position is kept.
            If sUser_IndexServiceLocal = "" Then
                sDivers = sDivers & ";sprt;"
            Else
                sDivers = sDivers & sUser_IndexServiceLocal + ";sprt;"
            End If
            params(17).Value = sDivers
            params(18).Value = guidUserID

            ' The SET list order mirrors the parameter indexes, and the WHERE clause limits the
            ' update to one user ID. If no row has that ID, the UPDATE affects zero rows and
            ' raises no error, so the miss goes unreported.
            cmd.CommandText = "Update TS_User Set " & _
                                " TS_User_Design_ShowStatusBar = @" & params(0).ParameterName & _
                                ", TS_User_Design_ShowTextBelowIcons = @" & params(1).ParameterName & _
                                ", TS_User_Design_TaskPanelOnSearchExpanded = @" & params(2).ParameterName & _
                                ", TS_User_Design_Search_Column_Order = @" & params(3).ParameterName & _
                                ", TS_User_Design_Search_Column_Width = @" & params(4).ParameterName & _
                                ", TS_User_Design_LinkList_Column_Order = @" & params(5).ParameterName & _
                                ", TS_User_Design_LinkList_Column_Width = @" & params(6).ParameterName & _
                                ", TS_User_Design_MainList_Column_Order = @" & params(7).ParameterName & _
                                ", TS_User_Design_MainList_Column_Width = @" & params(8).ParameterName & _
                                ", TS_User_Design_HistList_Column_Order = @" & params(9).ParameterName & _
                                ", TS_User_Design_HistList_Column_Width = @" & params(10).ParameterName & _
                                ", TS_User_Search_Increment = @" & params(11).ParameterName & _
                                ", TS_User_Search_OnlyInTitle = @" & params(12).ParameterName & _
                                ", TS_User_Search_OnlyRecords = @" & params(13).ParameterName & _
                                ", TS_User_Search_ShowCategoryPath = @" & params(14).ParameterName & _
                                ", TS_User_Search_Combine = @" & params(15).ParameterName & _
                                ", TS_User_View_ViewMode = @" & params(16).ParameterName & _
                                ", TS_User_Divers_Options = @" & params(17).ParameterName & _
                                " WHERE TS_User_UserID = @" & params(18).ParameterName & _
                                ""
            ' Parameters are added in index order. Where a provider binds by position rather than
            ' by name, this order must match the order of the placeholders in the command text,
            ' which it does here because both run from 0 upward.
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            ' The transaction is opened only after the command is fully built. If anything above
            ' throws, trans is still Nothing and the catch block skips the rollback. Commit runs
            ' only after ExecuteNonQuery returns without an exception.
            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()
        Catch ex As Exception
            ' The exception is logged and not rethrown. Because this is a Sub with no return
            ' value, the caller gets no signal that the preferences were not saved.
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveDiversMenueOptions", "", True, Me.m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the online flag on one user's TS_User row. It follows the same build, bind and
    ''' transaction pattern as above with two parameters: slot 0 is the flag and slot 1 is the user
    ''' ID in the WHERE clause. Failures are only logged.
    ''' </summary>
    Private Sub DB_SetUserOnOffline(ByVal guidUserID As System.Guid, ByVal bOnline As Boolean)

        Dim trans As DbTransaction = Nothing
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(1) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = bOnline
            params(1).Value = guidUserID

            cmd.CommandText = "Update TS_User Set " & _
                                " TS_User_UserOnline = @" & params(0).ParameterName & _
                                " WHERE TS_User_UserID = @" & params(1).ParameterName & _
                                ""
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SetUserOnOffline", "", True, Me.m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new TS_User row using the ID the caller already put on the model, so this method
    ''' does not create the GUID. Only ID, name, password, language and remarks are written, and any
    ''' other column gets whatever the table supplies. Returns True after the commit and False after
    ''' a logged failure, for example a duplicate ID rejected by the database.
    ''' </summary>
    Private Function DB_CreateUser(ByRef User As Model.DB.modUser) As Boolean
        Dim trans As DbTransaction = Nothing
        Try

            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(4) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = User.TS_User_UserID
            params(1).Value = User.TS_User_UserName
            params(2).Value = User.TS_User_UserPassword
            params(3).Value = User.TS_User_UserLanguage
            params(4).Value = User.TS_User_UserRemarks

            cmd.CommandText = "INSERT INTO TS_User (TS_User_UserID, TS_User_UserName, TS_User_UserPassword, TS_User_UserLanguage, TS_User_UserRemarks) " & _
                               "VALUES (@" & params(0).ParameterName & ", @" & params(1).ParameterName & ", @" & params(2).ParameterName & ", @" & params(3).ParameterName & ", @" & params(4).ParameterName & ")"
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            ' ExecuteScalar runs the INSERT like ExecuteNonQuery would, and its return value is
            ' ignored. Success is judged only by the absence of an exception before Commit.
            cmd.ExecuteScalar()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CreateUser", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new TS_UserGroup row with the caller-supplied ID, name and remarks. Groups created
    ''' here are always stored as neither a standard group nor a system group.
    ''' </summary>
    Private Function DB_CreateUserGroup(ByRef UserGroup As Model.DB.modUserGroup) As Boolean
        Dim trans As DbTransaction = Nothing
        Try

            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(4) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = UserGroup.UserGroupID
            params(1).Value = UserGroup.UserGroup
            ' Slots 2 and 3 fill TS_UserGroup_IsStandardGroup and TS_UserGroup_IsSystemGroup with
            ' fixed False values, so callers cannot create standard or system groups through this
            ' method.
            params(2).Value = False
            params(3).Value = False
            params(4).Value = UserGroup.Remarks

            cmd.CommandText = "INSERT INTO TS_UserGroup (TS_UserGroup_UserGroupID, TS_UserGroup_UserGroup, TS_UserGroup_IsStandardGroup, TS_UserGroup_IsSystemGroup, TS_UserGroup_Remarks) " & _
                               "VALUES (@" & params(0).ParameterName & ", @" & params(1).ParameterName & ", @" & params(2).ParameterName & ", @" & params(3).ParameterName & ", @" & params(4).ParameterName & ")"
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteScalar()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CreateUserGroup", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader over every TS_User row whose system-user flag is non-zero. The "&lt;&gt; 0"
    ''' test matches both a true value stored as -1 (Access) and one stored as 1 (SQL Server bit).
    ''' There is no transaction, because the method only reads.
    ''' </summary>
    Private Function DB_GetUserSysAdmin(ByRef DbDataReader As System.Data.Common.DbDataReader) As Boolean
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn

            cmd.CommandText = "SELECT * FROM TS_User WHERE TS_User_IsSystemUser <> 0 "
            ' The reader stays open on DBConn and is not closed here, so the caller owns it. If
            ' the provider allows only one open reader per connection, the caller must close it
            ' before the next command runs on DBConn.
            DbDataReader = cmd.ExecuteReader
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUserSysAdmin", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader over the TS_User rows whose ID equals guidUserID, using one parameter. If
    ''' no row matches, it still returns True with an empty reader; False means only that the query
    ''' itself failed and was logged.
    ''' </summary>
    Private Function DB_GetUsers(ByVal guidUserID As System.Guid, ByRef DbDataReader As System.Data.Common.DbDataReader) As Boolean
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(0) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = guidUserID

            cmd.CommandText = "SELECT * FROM TS_User WHERE TS_User_UserID = @" & params(0).ParameterName & " "
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            DbDataReader = cmd.ExecuteReader
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUsers(Guid,Datareader)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the users linked to one group through the TS_UserAndGroup link table, with the group
    ''' ID column appended to each TS_User row. Because the join is an INNER JOIN, users with no
    ''' link to this group are left out. A group with no members yields an empty reader and True.
    ''' </summary>
    Private Function DB_GetUsers(ByVal guidUserGroupID As System.Guid, ByVal bGetUsersWithGroupID As Boolean, ByRef DbDataReader As System.Data.Common.DbDataReader) As Boolean
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(0) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = guidUserGroupID
            cmd.CommandText = "SELECT TS_User.*, TS_UserAndGroup.TS_UserAndGroup_UserGroupID FROM TS_User INNER JOIN TS_UserAndGroup ON TS_User.TS_User_UserID = TS_UserAndGroup.TS_UserAndGroup_UserID WHERE TS_UserAndGroup.TS_UserAndGroup_UserGroupID = @" & params(0).ParameterName & " "
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            DbDataReader = cmd.ExecuteReader
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUsers(Guid,Boolean,DataReader)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader over the TS_UserGroup rows with the given group ID. It uses the same
    ''' single-parameter pattern as DB_GetUsers by ID and is Public, unlike its neighbours. An
    ''' unknown ID gives an empty reader, not False.
    ''' </summary>
    Public Function DB_GetUserGroups(ByVal guidUserGroupID As System.Guid, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(0) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = guidUserGroupID

            cmd.CommandText = "SELECT * FROM TS_UserGroup WHERE TS_UserGroup_UserGroupID = @" & params(0).ParameterName & " "
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            DBDataReader = cmd.ExecuteReader
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUserGroups(Guid,Datareader)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' These text-search overloads have no shared SQL here. Each concrete subclass must supply the
    ''' query and follow the same contract: fill the ByRef reader and return True, or return False
    ''' on failure.
    ''' </summary>
    Public MustOverride Function DB_GetUserGroups(ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
    Public MustOverride Function DB_GetUsers(ByRef sSearchForUserName As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
    Public MustOverride Function DB_GetUserGroups(ByVal guidUserID As Guid, ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean

    ''' <summary>
    ''' Updates name, password, language and remarks for the TS_User row matching the model's ID.
    ''' The ID takes the last slot because it appears last in the text, in the WHERE clause. The
    ''' affected row count is ignored, so an ID with no row still returns True.
    ''' </summary>
    Private Function DB_SaveUser(ByRef User As Model.DB.modUser) As Boolean
        Dim trans As DbTransaction = Nothing
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(4) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = User.TS_User_UserName
            params(1).Value = User.TS_User_UserPassword
            params(2).Value = User.TS_User_UserLanguage
            params(3).Value = User.TS_User_UserRemarks
            params(4).Value = User.TS_User_UserID

            cmd.CommandText = "Update TS_User Set TS_User_UserName = @" & params(0).ParameterName & ", TS_User_UserPassword = @" & params(1).ParameterName & ", TS_User_UserLanguage = @" & params(2).ParameterName & ", TS_User_UserRemarks = @" & params(3).ParameterName & " WHERE TS_User_UserID = @" & params(4).ParameterName & ""
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveUser", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates only the group name and remarks. The standard and system flags fixed at creation are
    ''' left untouched, so an existing group keeps those flags. As with DB_SaveUser, an ID that
    ''' matches no row still returns True.
    ''' </summary>
    Private Function DB_SaveUserGroup(ByRef UserGroup As Model.DB.modUserGroup) As Boolean
        Dim trans As DbTransaction = Nothing
        Try
            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(2) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = UserGroup.UserGroup
            params(1).Value = UserGroup.Remarks

            params(2).Value = UserGroup.UserGroupID

            cmd.CommandText = "Update TS_UserGroup Set TS_UserGroup_UserGroup = @" & params(0).ParameterName & ", TS_UserGroup_Remarks = @" & params(1).ParameterName & " WHERE TS_UserGroup_UserGroupID = @" & params(2).ParameterName & ""
            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveUserGroup", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the TS_User row with the given ID. The statement text depends on
    ''' DBInformation.DBType, and the rest follows the shared transaction pattern. Deleting an ID
    ''' that does not exist affects zero rows and still returns True.
    ''' </summary>
    Private Function DB_DeleteUser(ByVal guidUserID As System.Guid) As Boolean
        Dim trans As DbTransaction = Nothing
        Try

            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(0) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = guidUserID

            ' Access accepts the "Delete * From" form, while SQL Server takes plain "Delete From";
            ' both branches bind the same "@0" parameter.
            Select Case DBInformation.DBType
                Case EnumDBType.AccessDB
                    cmd.CommandText = "Delete * From TS_User WHERE TS_User_UserID = @" & params(0).ParameterName & ""
                Case EnumDBType.SqlDB
                    cmd.CommandText = "Delete From TS_User WHERE TS_User_UserID = @" & params(0).ParameterName & ""
                Case Else
                    ' Any other database type returns False before a transaction is opened and
                    ' before any logging, so nothing is written and no error entry appears.
                    Return False
            End Select


            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_DeleteUser", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the TS_UserGroup row with the given ID, choosing the statement text per database
    ''' type as DB_DeleteUser does. It returns True after the commit, even when zero rows match.
    ''' </summary>
    Private Function DB_DeleteUserGroup(ByVal guidUserGroupID As System.Guid) As Boolean
        Dim trans As DbTransaction = Nothing
        Try

            Dim cmd As DbCommand = Me.GetNewDBCommand
            cmd.Connection = DBConn
            Dim params(0) As DbParameter
            Dim param As DbParameter
            For i As Integer = 0 To params.GetUpperBound(0)
                params(i) = Me.GetNewDBParameter
                params(i).ParameterName = i
            Next

            params(0).Value = guidUserGroupID

            ' The two branches differ only in the "Delete *" form that Access accepts. Any other
            ' type exits with False before the transaction starts and without a log entry.
            Select Case DBInformation.DBType
                Case EnumDBType.AccessDB
                    cmd.CommandText = "Delete * From TS_UserGroup WHERE TS_UserGroup_UserGroupID = @" & params(0).ParameterName & ""
                Case EnumDBType.SqlDB
                    cmd.CommandText = "Delete From TS_UserGroup WHERE TS_UserGroup_UserGroupID = @" & params(0).ParameterName & ""
                Case Else
                    Return False
            End Select

            For Each param In params
                cmd.Parameters.Add(param)
            Next

            trans = Me.GetNewDBTransaction(Me.DBConn)
            cmd.Transaction = trans
            cmd.ExecuteNonQuery()
            trans.Commit()

            Return True
        Catch ex As Exception
            If trans IsNot Nothing Then trans.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_DeleteUserGroup", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function


#End Region

End Class
End Namespace
