Imports ch.daltador.utils
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

Namespace DB.Common
    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData
        Implements IDBSystem

#Region "Fields"
#End Region

#Region "Public Functions"

        ''' <summary>
        ''' Copies every row of the open reader into AppAuthList, keyed by menu ID, and merges rows
        ''' that share a menu ID. A null ID column becomes the default Guid value held by the
        ''' never-assigned guidEmpty, a null menu ID becomes 0, a null flag becomes False, and a
        ''' null type becomes Nothing. The reader is closed only after a full, successful read. If
        ''' an exception is thrown, it is logged, the reader is left open and False is returned.
        ''' </summary>
        Private Function ReadAppAuth(ByRef DBDataReader As System.Data.Common.DbDataReader, _
                                     ByRef AppAuthList As Dictionary(Of Integer, modAppAuth)) As Boolean
            Try
                Dim DBAppAuth As modAppAuth
                Dim guidEmpty As Guid
                While DBDataReader.Read
                    DBAppAuth = New modAppAuth

                    ' Each column is checked against DBNull before it is assigned, because
                    ' assigning DBNull to a Guid, Integer or Boolean property throws an exception,
                    ' and that would end the whole read through the Catch block.
                    If DBDataReader("TS_MenueAuthorization_AuthorizationID") Is System.DBNull.Value Then
                        DBAppAuth.AuthorizationID = guidEmpty
                    Else
                        DBAppAuth.AuthorizationID = DBDataReader("TS_MenueAuthorization_AuthorizationID")
                    End If

                    If DBDataReader("TS_MenueAuthorization_UserID") Is System.DBNull.Value Then
                        DBAppAuth.UserID = guidEmpty
                    Else
                        DBAppAuth.UserID = DBDataReader("TS_MenueAuthorization_UserID")
                    End If

                    If DBDataReader("TS_MenueAuthorization_UserGroupID") Is System.DBNull.Value Then
                        DBAppAuth.UserGroupID = guidEmpty
                    Else
                        DBAppAuth.UserGroupID = DBDataReader("TS_MenueAuthorization_UserGroupID")
                    End If

                    If DBDataReader("TS_MenueAuthorization_MenuID") Is System.DBNull.Value Then
                        DBAppAuth.MenuID = 0
                    Else
                        DBAppAuth.MenuID = DBDataReader("TS_MenueAuthorization_MenuID")
                    End If

                    If DBDataReader("TS_MenueAuthorization_Authorized") Is System.DBNull.Value Then
                        DBAppAuth.Authorized = False
                    Else
                        DBAppAuth.Authorized = DBDataReader("TS_MenueAuthorization_Authorized")
                    End If

                    If DBDataReader("TS_MenueAuthorization_MenueType") Is System.DBNull.Value Then
                        DBAppAuth.MenueType = Nothing
                    Else
                        DBAppAuth.MenueType = DBDataReader("TS_MenueAuthorization_MenueType")
                    End If

                    ' A menu ID that is already in the dictionary keeps its first entry, and later
                    ' rows can only raise Authorized from False to True, so the result is an OR
                    ' across all rows. For example, menu 7 read first as a user row with False and
                    ' then as a group row with True ends as True. The reverse order also ends as
                    ' True. Rows with a null menu ID all merge under key 0. The dictionary is not
                    ' cleared first, so entries the caller passed in take part in the merge too.
                    If AppAuthList.ContainsKey(DBAppAuth.MenuID) Then
                        If DBAppAuth.Authorized Then
                            AppAuthList(DBAppAuth.MenuID).Authorized = True
                        End If
                    Else
                        AppAuthList.Add(DBAppAuth.MenuID, DBAppAuth)
                    End If
                End While
                DBDataReader.Close()

                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "ReadAppAuth", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Passes the request through to DB_DeleteAppAuthOfUserOrGroup and returns its result. Any
        ''' exception from that call is logged here and reported as False.
        ''' </summary>
        Public Function DeleteAppAuthOfUserOrGroup(ByVal bIsUserGroup As Boolean, _
                                                   ByVal guidUserOrGroupID As System.Guid) As Boolean Implements IDBSystem.DeleteAppAuthOfUserOrGroup
            Try
                If Not (DB_DeleteAppAuthOfUserOrGroup(bIsUserGroup, guidUserOrGroupID)) Then Return False
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DeleteAppAuthOfUserOrGroup", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Passes all six values unchanged to DB_AddAuthorisationForThisUserOrGroup. The result is
        ''' True only when that call reports success, and an exception is logged and returned as
        ''' False.
        ''' </summary>
        Public Function AddAuthorisationForThisUserOrGroup(ByVal bIsUserGroup As Boolean, _
                                                           ByVal guidUserOrGroupID As System.Guid, _
                                                           ByVal guidAuthorizationID As System.Guid, _
                                                           ByVal iMenueID As Integer, _
                                                           ByVal bAuthorized As Boolean, _
                                                           ByVal sMenueType As String) As Boolean Implements IDBSystem.AddAuthorisationForThisUserOrGroup

            Try
                If Not (DB_AddAuthorisationForThisUserOrGroup(bIsUserGroup, guidUserOrGroupID, _
                                                              guidAuthorizationID, iMenueID, bAuthorized, sMenueType)) Then Return False
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "AddAuthorisationForThisUserOrGroup", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves the options for the currently logged-in user, because the user ID comes from
        ''' LogedInUser and not from a parameter. LogedInUser must therefore be set before this is
        ''' called. If it is not, reading its ID throws, and the error is logged and returned as
        ''' False.
        ''' </summary>
        Public Function SaveOptions(ByVal sLanguage As String, _
                                    ByVal bMarkLinks As Boolean, _
                                    ByVal iMenueLayout As Integer, _
                                    ByVal iDockingDesign As Integer, _
                                    ByVal bLunaColors As Boolean, _
                                    ByVal bShowRecordAfterEnterPressed As Boolean) As Boolean Implements IDBSystem.SaveOptions
            Try
                If Not (DB_SaveOptions(LogedInUser.TS_User_UserID, sLanguage, bMarkLinks, iMenueLayout, iDockingDesign, bLunaColors, bShowRecordAfterEnterPressed)) Then Return False
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "SaveOptions", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs two queries one after the other through a single reader variable: first the groups,
        ''' then the users that hold authorizations. Each row becomes a list entry unless its ID is
        ''' null. The results are appended to the lists the caller passes in, which are not cleared
        ''' and not de-duplicated here.
        ''' </summary>
        Public Function GetActiveUserAndGroupsForAuthorization(ByRef UserGroups As List(Of modUserGroup), _
                                                               ByRef Users As List(Of modUser)) As Boolean Implements IDBSystem.GetActiveUserAndGroupsForAuthorization
            Dim DBDataReader As System.Data.Common.DbDataReader = Nothing
            Dim UserGroup As modUserGroup
            Dim User As modUser
            Dim guidEmpty As Guid

            Try
                ' If the group query fails, the method returns False before the user query runs,
                ' so both lists are left as they were.
                If Not DB_GetActiveUserGroupsForAuthorization(DBDataReader) Then
                    Return False
                Else
                    While DBDataReader.Read
                        UserGroup = New modUserGroup
                        If DBDataReader("TS_MenueAuthorization_UserGroupID") Is System.DBNull.Value Then
                            UserGroup.UserGroupID = guidEmpty
                        Else
                            UserGroup.UserGroupID = DBDataReader("TS_MenueAuthorization_UserGroupID")
                        End If
                        If DBDataReader("TS_UserGroup_UserGroup") Is System.DBNull.Value Then
                            UserGroup.UserGroup = Nothing
                        Else
                            UserGroup.UserGroup = DBDataReader("TS_UserGroup_UserGroup")
                        End If

                        ' A row whose group ID was null still holds the default Guid value at this
                        ' point. Comparing against guidEmpty drops that row, so only groups with a
                        ' real ID reach the caller.
                        If Not (UserGroup.UserGroupID = guidEmpty) Then UserGroups.Add(UserGroup)
                    End While
                End If
                ' The first reader is closed before the second query reuses the same variable and
                ' connection. Without this, the user query would run while the group reader is
                ' still open on the connection.
                DBDataReader.Close()

                If Not DB_GetActiveUsersForAuthorization(DBDataReader) Then
                    Return False
                Else
                    While DBDataReader.Read
                        User = New modUser
                        If DBDataReader("TS_MenueAuthorization_UserID") Is System.DBNull.Value Then
                            User.TS_User_UserID = guidEmpty
                        Else
                            User.TS_User_UserID = DBDataReader("TS_MenueAuthorization_UserID")
                        End If
                        If DBDataReader("TS_User_UserName") Is System.DBNull.Value Then
                            User.TS_User_UserName = Nothing
                        Else
                            User.TS_User_UserName = DBDataReader("TS_User_UserName")
                        End If

                        ' A user row is filtered the same way as a group row: a null user ID
                        ' leaves the default Guid value, and that row is skipped.
                        If Not (User.TS_User_UserID = guidEmpty) Then Users.Add(User)
                    End While
                End If
                DBDataReader.Close()

                Return True
            Catch ex As Exception
                ' Closes whichever reader the variable holds when the exception is thrown, so the
                ' connection is not left with an open reader after the failure is logged.
                If Not (DBDataReader.IsClosed) Then DBDataReader.Close()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "GetActiveUserAndGroupsForAuthorization", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fills UserGroupAllUsers only when the query, read through ReadUserGroups, produces
        ''' exactly one group. Zero groups, two or more groups, or any failure all return False and
        ''' leave the argument unchanged. For example, two matching rows give a count of 2, so the
        ''' method returns False.
        ''' </summary>
        Public Function GetUserGroupAllUsers(ByRef UserGroupAllUsers As modUserGroup) As Boolean Implements IDBSystem.GetUserGroupAllUsers
            Try
                Dim DBDataReader As System.Data.Common.DbDataReader = Nothing
                Dim UserGroupList As New List(Of modUserGroup)

                If Not (DB_GetUserGroupAllUsers(DBDataReader)) Then
                    Return False
                Else
                    If Not (ReadUserGroups(DBDataReader, UserGroupList)) Then
                        Return False
                    Else
                        If UserGroupList.Count = 1 Then
                            UserGroupAllUsers = UserGroupList(0)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "GetUserGroupAllUsers", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region "Private Functions"

        ''' <summary>
        ''' Used for login without a password. It matches the user name only among accounts whose
        ''' password is null or an empty string. The reader is returned open, so the caller must
        ''' read it and close it.
        ''' </summary>
        Private Function DB_UserLogin(ByVal sUserName As String, _
                                      ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(0)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    ' Assigning the Integer i to the String ParameterName turns it into "0", "1"
                    ' and so on, so the SQL placeholders built from it read @0, @1. The same
                    ' naming pattern is used in every query in this class.
                    param(i).ParameterName = i
                Next

                param(0).Value = sUserName

                ' The user name is sent as a parameter value and is never joined into the SQL
                ' text. Only the parameter name is joined into the text.
                cmd.CommandText = "SELECT * FROM TS_User Where ((TS_User_UserPassword is null) or (TS_User_UserPassword = '')) and TS_User_UserName = @" & param(0).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                DBDataReader = cmd.ExecuteReader
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_UserLogin", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Used for login with a password. It returns the TS_User rows where both the name and the
        ''' stored password are equal to the given values. As with the other overload, the caller
        ''' receives an open reader and must close it.
        ''' </summary>
        Private Function DB_UserLogin(ByVal sUserName As String, _
                                      ByVal sPassword As String, _
                                      ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(1)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = sUserName
                param(1).Value = sPassword

                cmd.CommandText = "SELECT * FROM TS_User Where TS_User_UserName = @" & param(0).ParameterName & " and TS_User_UserPassword = @" & param(1).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                DBDataReader = cmd.ExecuteReader
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_UserLogin", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Sets the password of one user inside a transaction and commits it. An update that
        ''' matches no user ID changes zero rows and still returns True.
        ''' </summary>
        Private Function DB_ChangeUserPassword(ByVal guidUserID As System.Guid, _
                                               ByVal sUserPassword As String) As Boolean
            Dim trans As System.Data.Common.DbTransaction = Nothing

            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(1)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = sUserPassword
                param(1).Value = guidUserID

                cmd.CommandText = "Update TS_User Set TS_User_UserPassword = @" & param(0).ParameterName & _
                                  " WHERE TS_User_UserID = @" & param(1).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                ' The command is attached to the transaction before it runs, so that the Commit on
                ' success and the Rollback in the Catch block both cover this update.
                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans

                cmd.ExecuteNonQuery()

                trans.Commit()
                Return True
            Catch ex As Exception
                ' trans is still Nothing when the failure happens before the transaction is
                ' created. The check avoids calling Rollback on a transaction that does not exist.
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_ChangeUserPassword", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns an open reader over the user's database entries, ordered by
        ''' TS_UserDatabase_DBOrder from highest to lowest. For example, orders 1, 3 and 2 come back
        ''' as 3, 2, 1.
        ''' </summary>
        Private Function DB_GetUserDatabases(ByVal guidUserID As System.Guid, _
                                             ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean

            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(0)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = guidUserID

                cmd.CommandText = "SELECT * FROM TS_UserDatabase WHERE TS_UserDatabase_UserID = @" & param(0).ParameterName & " Order by TS_UserDatabase_DBOrder desc"

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                DBDataReader = cmd.ExecuteReader
                Return True
            Catch ex As Exception
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetUserDatabases", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads one SystemValue for the given SystemID inside a transaction. A DBNull value
        ''' becomes an empty string.
        ''' </summary>
        Private Function DB_GetDBInfo(ByVal sSystemID As String, _
                                      ByRef sSystemValue As String) As Boolean
            Dim trans As System.Data.Common.DbTransaction = Nothing

            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(0)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = sSystemID

                cmd.CommandText = "SELECT SystemValue FROM TS_System WHERE SystemID = @" & param(0).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans

                ' When no row matches, ExecuteScalar returns Nothing rather than DBNull. That case
                ' therefore falls to the Else branch, and sSystemValue becomes Nothing instead of
                ' an empty string.
                If DBNull.Value Is cmd.ExecuteScalar Then
                    sSystemValue = ""
                Else
                    sSystemValue = cmd.ExecuteScalar
                End If

                trans.Commit()
                Return True
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetDBInfo", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes a value for a SystemID as an insert-or-update. First it counts the existing rows,
        ''' then it either updates them or inserts a new row. sSystemValue is passed ByRef but is
        ''' only read.
        ''' </summary>
        Private Function DB_SetDBInfo(ByVal sSystemID As String, ByRef sSystemValue As String) As Boolean
            Dim trans As System.Data.Common.DbTransaction = Nothing

            Try
                Dim cmd As System.Data.Common.DbCommand = Nothing
                Dim param() As System.Data.Common.DbParameter = Nothing
                Dim iCount As Integer

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(0)
                param(0) = GetNewDBParameter()
                param(0).ParameterName = 0
                param(0).Value = sSystemID

                cmd.CommandText = "Select count(*) From TS_System Where SystemID = @" & param(0).ParameterName & ""
                cmd.Parameters.Add(param(0))
                ' The count query runs before the transaction is created, so the transaction
                ' covers only the write that follows. For example, a count of 1 leads to the
                ' Update, and a count of 0 leads to the Insert.
                iCount = cmd.ExecuteScalar

                ' A fresh command is created here, so that the count query's parameter is not
                ' carried over into the write, which adds its own @0 and @1.
                cmd = GetNewDBCommand()
                cmd.Connection = DBConn
                If iCount > 0 Then
                    ReDim param(1)
                    For i = 0 To param.GetUpperBound(0)
                        param(i) = GetNewDBParameter()
                        param(i).ParameterName = i
                    Next

                    ' In the Update the value is @0 and the ID is @1. The Insert below reverses
                    ' this order, and each order matches the placeholders in its own SQL text.
                    param(0).Value = sSystemValue
                    param(1).Value = sSystemID

                    cmd.CommandText = "Update TS_System Set SystemValue = @" & param(0).ParameterName & _
                                      " WHERE SystemID = @" & param(1).ParameterName & ""

                    For i = 0 To param.GetUpperBound(0)
                        cmd.Parameters.Add(param(i))
                    Next
                Else
                    ReDim param(1)
                    For i = 0 To param.GetUpperBound(0)
                        param(i) = GetNewDBParameter()
                        param(i).ParameterName = i
                    Next

                    param(0).Value = sSystemID
                    param(1).Value = sSystemValue

                    cmd.CommandText = "Insert Into TS_System (SystemID, SystemValue) Values (@" & param(0).ParameterName & _
                                      ", @" & param(1).ParameterName & ")"

                    For i = 0 To param.GetUpperBound(0)
                        cmd.Parameters.Add(param(i))
                    Next
                End If

                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans

                cmd.ExecuteNonQuery()

                trans.Commit()
                Return True
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveOptions", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stores the docking layout text in the user's TS_User row inside a transaction. Because
        ''' this is a Sub, a failure is only rolled back and logged, and the caller receives no
        ''' signal that the save failed.
        ''' </summary>
        Private Sub DB_SaveDockingLayout(ByVal sDockingLayout As String, ByVal guidUserID As Guid)
            Dim trans As System.Data.Common.DbTransaction = Nothing

            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(1)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = sDockingLayout
                param(1).Value = guidUserID

                ' Only TS_User_Design_DockingLayout is changed. The other design columns of the
                ' row are left as they are.
                cmd.CommandText = "Update TS_User Set " & _
                                  " TS_User_Design_DockingLayout = @" & param(0).ParameterName & _
                                  " WHERE TS_User_UserID = @" & _
                                  param(1).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans

                cmd.ExecuteNonQuery()

                trans.Commit()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveDockingLayout", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Works the same way as DB_SaveDockingLayout but writes TS_User_Design_CommandBarsLayout.
        ''' A failure is rolled back and logged, and the caller receives no signal of it.
        ''' </summary>
        Private Sub DB_SaveCommandBarsLayout(ByVal sCommandBarsLayout As String, ByVal guidUserID As Guid)
            Dim trans As System.Data.Common.DbTransaction = Nothing

            Try
                Dim cmd As System.Data.Common.DbCommand
                Dim param() As System.Data.Common.DbParameter

                cmd = GetNewDBCommand()
                cmd.Connection = DBConn

                ReDim param(1)
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                Next

                param(0).Value = sCommandBarsLayout
                param(1).Value = guidUserID

                cmd.CommandText = "Update TS_User Set " & _
                                  " TS_User_Design_CommandBarsLayout = @" & param(0).ParameterName & _
                                  " WHERE TS_User_UserID = @" & _
                                  param(1).ParameterName & ""

                For i = 0 To param.GetUpperBound(0)
                    cmd.Parameters.Add(param(i))
                Next

                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans

                cmd.ExecuteNonQuery()

                trans.Commit()
            Catch ex As Exception
                ' Rolls back only if the transaction was created, then logs the error. Any
                ' exception thrown before that point is only logged.
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveCommandBarsLayout", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' The docking options the Window and View menus change (tab position of the panes, locked
        ''' panes) and the search pane's look the options set with the menu layout; ReadUsers reads
        ''' them back at the next login.
        ''' </summary>
        Private Sub DB_SaveDockingOptions(ByVal iDockingTabPosition As Integer, ByVal bLockDocking As Boolean, ByVal iTaskPanelDesign As Integer, ByVal guidUserID As Guid)
            Dim trans As System.Data.Common.DbTransaction = Nothing
            Try
                Dim cmd As System.Data.Common.DbCommand = GetNewDBCommand()
                cmd.Connection = DBConn
                ' Four parameters are created, named "0" to "3", and added to the command in the
                ' loop before their values are set. Setting the values afterwards still works,
                ' because the command holds the same parameter objects.
                Dim param(3) As System.Data.Common.DbParameter
                For i = 0 To param.GetUpperBound(0)
                    param(i) = GetNewDBParameter()
                    param(i).ParameterName = i
                    cmd.Parameters.Add(param(i))
                Next
                param(0).Value = iDockingTabPosition
                param(1).Value = bLockDocking
                param(2).Value = iTaskPanelDesign
                param(3).Value = guidUserID
                ' The placeholders are written out here as @0 to @3. They depend on the loop
                ' naming the parameters "0" to "3" in this order, so adding or reordering a column
                ' means changing both this text and the value assignments above.
                cmd.CommandText = "Update TS_User Set TS_User_Design_DockingTabPosition = @0, TS_User_Design_LockDocking = @1, TS_User_Design_TaskPanelDesign = @2 WHERE TS_User_UserID = @3"
                trans = GetNewDBTransaction(DBConn)
                cmd.Transaction = trans
                ' All three design columns are updated in one statement inside one transaction, so
                ' either all three values are saved or, after the Rollback, none of them are.
                cmd.ExecuteNonQuery()
                trans.Commit()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                Log.Error.clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveDockingOptions", "", True, m_ILogError, ex)
            End Try
        End Sub
#End Region

    End Class
End Namespace
