' Holds the private data-access helpers of clsDBBaseImpl that link users and user groups, read and
' replace menu authorizations, save a user's options, and hand a user's records over to a system
' administrator. Every helper follows the same pattern. It takes a command from GetNewDBCommand,
' binds it to the shared DBConn, creates parameters with GetNewDBParameter named by their index,
' and builds SQL whose placeholders use those names. Write helpers run the statement inside a
' transaction from GetNewDBTransaction, while readers hand back an open DbDataReader through a
' ByRef argument. Any exception is logged through clsLogError with m_ILogError and turns into a
' False result.
Imports System.Data
Imports System.Data.Common
Imports KnowHowDB.Model.DB
Imports System.Data.SqlClient

Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Str
Imports ch.quarator.transport.model.com

Namespace DB.Common

    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData
        Implements IDBSystem

#Region " - DataMembers / Properties "

#End Region

#Region " - private Functions "

        ''' <summary>
        ''' Inserts one TS_UserAndGroup row linking guidUserID to guidUserGroupID under a freshly
        ''' generated link ID. It returns True only after the commit. The code does not check
        ''' whether the pair already exists, so calling it twice inserts two rows.
        ''' </summary>
        Private Function DB_AddUserGroupToThisUser(ByVal guidUserID As System.Guid, ByVal guidUserGroupID As System.Guid) As Boolean
            Dim dbTrans As DbTransaction = Nothing

            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                ' DBParam(2) has an upper bound of 2, so it holds three parameters, one for each
                ' inserted column.
                Dim DBParam(2) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    ' The Int32 index is converted to a string, so the parameters are named "0",
                    ' "1" and "2". The SQL below then reads VALUES (@0, @1, @2).
                    DBParam(i).ParameterName = i
                Next
                ' A new Guid is generated here for the link row's own key, so the caller never
                ' supplies it.
                DBParam(0).Value = System.Guid.NewGuid()
                DBParam(1).Value = guidUserGroupID
                DBParam(2).Value = guidUserID

                ' Placeholder order follows parameter index order, and the column list names the
                ' group before the user. That is why @1 carries guidUserGroupID and @2 carries
                ' guidUserID.
                DBCommand.CommandText = "INSERT INTO TS_UserAndGroup (TS_UserAndGroup_UserAndGroupID, " & _
                                            "TS_UserAndGroup_UserGroupID, TS_UserAndGroup_UserID) " & _
                                            "VALUES (@" & DBParam(0).ParameterName & ", @" & _
                                            DBParam(1).ParameterName & ", @" & DBParam(2).ParameterName & ")"

                ' Parameters are added in the same order their placeholders appear in the SQL.
                ' This keeps the binding correct even where a provider matches parameters by
                ' position rather than by name.
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                ' The transaction is opened only after the command is fully built. A failure
                ' during setup therefore leaves dbTrans as Nothing and skips the rollback.
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True

            Catch ex As Exception
                ' The rollback is guarded because an exception raised before the transaction was
                ' created has nothing to undo.
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_AddUserGroupToThisUser", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Produces the same TS_UserAndGroup link as DB_AddUserGroupToThisUser, but takes the group
        ''' first and lists the user column first in the INSERT. Both methods store identical rows
        ''' for the same pair.
        ''' </summary>
        Private Function DB_AddUserToThisUserGroup(ByVal guidUserGroupID As System.Guid, ByVal guidUserID As System.Guid) As Boolean
            Dim dbTrans As DbTransaction = Nothing

            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(2) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                ' The column order here is UserID then UserGroupID, so @1 is the user and @2 is
                ' the group, the reverse of the sibling method.
                DBParam(0).Value = System.Guid.NewGuid()
                DBParam(1).Value = guidUserID
                DBParam(2).Value = guidUserGroupID

                DBCommand.CommandText = "INSERT INTO TS_UserAndGroup (TS_UserAndGroup_UserAndGroupID, " & _
                                            "TS_UserAndGroup_UserID, TS_UserAndGroup_UserGroupID) " & _
                                            "VALUES (@" & DBParam(0).ParameterName & ", @" & _
                                            DBParam(1).ParameterName & ", @" & DBParam(2).ParameterName & ")"

                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True

            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_AddUserToThisUserGroup", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Opens a reader over every TS_UserGroup row whose IsStandardGroup flag is true and
        ''' returns it through DBDataReader. No transaction is used. The reader is left open on
        ''' DBConn for the caller to consume and close.
        ''' </summary>
        Private Function DB_GetStandardUserGroups(ByRef DBDataReader As DbDataReader) As Boolean
            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(0) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                ' The flag is passed as a Boolean parameter rather than a literal, so the provider
                ' chooses the database's own representation of true.
                DBParam(0).Value = True
                DBCommand.CommandText = "SELECT * FROM TS_UserGroup WHERE TS_UserGroup_IsStandardGroup = @" & DBParam(0).ParameterName & ""
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                ' On failure DBDataReader keeps whatever value the caller passed in. Callers
                ' should rely on the Boolean result rather than on the reader.
                DBDataReader = DBCommand.ExecuteReader()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetStandardUserGroups", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Deletes every TS_UserAndGroup row that matches both guidUserID and guidUserGroupID. It
        ''' returns True even when no row matched, because the affected-row count is not examined.
        ''' </summary>
        Private Function DB_RemoveUserGroupOfThisUser(ByVal guidUserID As System.Guid, ByVal guidUserGroupID As System.Guid) As Boolean

            Dim dbTrans As DbTransaction = Nothing
            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(1) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                DBParam(0).Value = guidUserID
                DBParam(1).Value = guidUserGroupID
                ' The SQL and Access branches build the same statement. Any other DBType leaves
                ' the command without text.
                Select Case DBInformation.DBType
                    Case KnowHowDB.DB.DBType.SQL
                        DBCommand.CommandText = "Delete From TS_UserAndGroup Where TS_UserAndGroup_UserID = @" & DBParam(0).ParameterName & _
                                                " and TS_UserAndGroup_UserGroupID = @" & DBParam(1).ParameterName & ""
                    Case KnowHowDB.DB.DBType.Access
                        DBCommand.CommandText = "Delete From TS_UserAndGroup Where TS_UserAndGroup_UserID = @" & DBParam(0).ParameterName & _
                                                " and TS_UserAndGroup_UserGroupID = @" & DBParam(1).ParameterName & ""
                    ' An unknown database type returns False before any transaction is opened, and
                    ' nothing is logged.
                    Case Else
                        ' no valid database type
                        Return False
                End Select
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                ' The row count from ExecuteNonQuery is discarded, so a delete that matched
                ' nothing still commits and reports success.
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True
            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_RemoveUserGroupOfThisUser", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        Private Function DB_RemoveUserOfThisUserGroup(ByVal guidUserGroupID As System.Guid, ByVal guidUserID As System.Guid) As Boolean
            Dim dbTrans As DbTransaction = Nothing

            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(1) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                DBParam(0).Value = guidUserGroupID
                DBParam(1).Value = guidUserID
                Select Case DBInformation.DBType
                    Case KnowHowDB.DB.DBType.SQL
                        DBCommand.CommandText = "Delete From TS_UserAndGroup Where TS_UserAndGroup_UserGroupID = @" & DBParam(0).ParameterName & _
                                                " and TS_UserAndGroup_UserID = @" & DBParam(1).ParameterName & ""
                    Case KnowHowDB.DB.DBType.Access
                        DBCommand.CommandText = "Delete From TS_UserAndGroup Where TS_UserAndGroup_UserGroupID = @" & DBParam(0).ParameterName & _
                                                " and TS_UserAndGroup_UserID = @" & DBParam(1).ParameterName & ""
                    Case Else
                        ' no valid database type
                        Return False
                End Select
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True
            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_RemoveUserGroupOfThisUser", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function 'DB_RemoveUserOfThisUserGroup


        ''' <summary>
        ''' Opens a reader over all TS_MenueAuthorization rows whose UserID equals guidUserID. The
        ''' reader is passed out through DbDataReader and stays open for the caller.
        ''' </summary>
        Private Function DB_GetAppAuthUser(ByRef DbDataReader As DbDataReader, ByVal guidUserID As System.Guid) As Boolean
            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(0) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                DBParam(0).Value = guidUserID
                DBCommand.CommandText = "SELECT * FROM TS_MenueAuthorization WHERE TS_MenueAuthorization_UserID = @" & DBParam(0).ParameterName & ""
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                DbDataReader = DBCommand.ExecuteReader()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetAppAuthUser", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Opens a reader over all TS_MenueAuthorization rows whose UserGroupID equals
        ''' guidUserGroupID. Rows stored with a NULL group, which is how user-level rows are saved,
        ''' never match.
        ''' </summary>
        Private Function DB_GetAppAuthUserGroup(ByRef DbDataReader As DbDataReader, ByVal guidUserGroupID As System.Guid) As Boolean
            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(0) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                DBParam(0).Value = guidUserGroupID
                DBCommand.CommandText = "SELECT * FROM TS_MenueAuthorization WHERE TS_MenueAuthorization_UserGroupID = @" & DBParam(0).ParameterName & ""
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                DbDataReader = DBCommand.ExecuteReader()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetAppAuthUserGroup", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Removes every menu authorization row of one user or one group inside a transaction.
        ''' bIsUserGroup chooses which ID column the single parameter is compared against. Paired
        ''' with DB_AddAuthorisationForThisUserOrGroup, this allows a subject's authorizations to be
        ''' cleared and rewritten.
        ''' </summary>
        Private Function DB_DeleteAppAuthOfUserOrGroup(ByVal bIsUserGroup As Boolean, ByVal guidUserOrGroupID As System.Guid) As Boolean
            Dim dbTrans As DbTransaction = Nothing
            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(0) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                DBParam(0).Value = guidUserOrGroupID
                Select Case DBInformation.DBType
                    Case KnowHowDB.DB.DBType.SQL
                        ' With bIsUserGroup True, the filter is UserGroupID = @0. Otherwise it is
                        ' UserID = @0, so the same Guid removes group rows or user rows but never
                        ' both.
                        If bIsUserGroup Then
                            DBCommand.CommandText = "Delete From TS_MenueAuthorization WHERE TS_MenueAuthorization_UserGroupID = @" & DBParam(0).ParameterName & ""
                        Else
                            DBCommand.CommandText = "Delete From TS_MenueAuthorization WHERE TS_MenueAuthorization_UserID = @" & DBParam(0).ParameterName & ""
                        End If
                    Case KnowHowDB.DB.DBType.Access
                        If bIsUserGroup Then
                            DBCommand.CommandText = "Delete From TS_MenueAuthorization WHERE TS_MenueAuthorization_UserGroupID = @" & DBParam(0).ParameterName & ""
                        Else
                            DBCommand.CommandText = "Delete From TS_MenueAuthorization WHERE TS_MenueAuthorization_UserID = @" & DBParam(0).ParameterName & ""
                        End If
                    ' As in the remove helpers, an unsupported database type returns False without
                    ' touching the database or writing to the log.
                    Case Else
                        ' no valid database type
                        Return False
                End Select
                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True
            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DeleteAppAuthOfUserOrGroup", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Inserts one TS_MenueAuthorization row for either a user or a group. The column of the
        ''' subject that does not apply is set to NULL. It returns True after the commit, and the
        ''' code does not check for an existing row.
        ''' </summary>
        Private Function DB_AddAuthorisationForThisUserOrGroup(ByVal bIsUserGroup As Boolean, ByVal guidUserOrGroupID As System.Guid, ByVal guidAuthorizationID As System.Guid, ByVal iMenueID As Integer, ByVal bAuthorized As Boolean, ByVal sMenueType As String) As Boolean
            Dim dbTrans As DbTransaction = Nothing

            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(5) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next
                ' Exactly one of the two ID columns receives guidUserOrGroupID. For example,
                ' bIsUserGroup True gives @0 the group's Guid and @1 DBNull, so only the
                ' UserGroupID column is set.
                If bIsUserGroup Then
                    DBParam(0).Value = guidUserOrGroupID
                    DBParam(1).Value = System.DBNull.Value
                Else
                    DBParam(0).Value = System.DBNull.Value
                    DBParam(1).Value = guidUserOrGroupID
                End If
                DBParam(2).Value = guidAuthorizationID
                ' iMenueID is stored in the MenuID column, and bAuthorized records whether that
                ' menu entry is allowed or denied.
                DBParam(3).Value = iMenueID
                DBParam(4).Value = bAuthorized
                ' sMenueType is stored as given. A Nothing string is passed straight to the
                ' provider without being converted to DBNull.
                DBParam(5).Value = sMenueType

                DBCommand.CommandText = "INSERT INTO TS_MenueAuthorization (TS_MenueAuthorization_UserGroupID, TS_MenueAuthorization_UserID, TS_MenueAuthorization_AuthorizationID, " & _
                                        "TS_MenueAuthorization_MenuID, TS_MenueAuthorization_Authorized, TS_MenueAuthorization_MenueType) " & _
                                        "VALUES (@" & DBParam(0).ParameterName & ", @" & _
                                            DBParam(1).ParameterName & ", @" & DBParam(2).ParameterName & ", @" & DBParam(3).ParameterName & ", @" & DBParam(4).ParameterName & ", @" & DBParam(5).ParameterName & ")"

                Dim iParam As Int32
                For iParam = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(iParam))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True

            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "AddAuthorisationForThisUserOrGroup", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Writes one user's option and design settings onto their TS_User row in a single UPDATE
        ''' inside a transaction. The user ID is bound last because it appears last, in the WHERE
        ''' clause. An unknown ID updates nothing but still returns True.
        ''' </summary>
        Private Function DB_SaveOptions(ByVal guidUserID As System.Guid, ByVal sLanguage As String, ByVal bMarkLinks As Boolean, _
                                        ByVal iMenueLayout As Int32, ByVal iDockingDesign As Int32, ByVal bLunaColors As Boolean, ByVal bShowRecordAfterEnterPressed As Boolean) As Boolean
            Dim dbTrans As DbTransaction = Nothing

            Try
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                Dim DBParam(6) As DbParameter
                Dim i As Int32
                For i = 0 To DBParam.GetUpperBound(0)
                    DBParam(i) = GetNewDBParameter()
                    DBParam(i).ParameterName = i
                Next

                DBParam(0).Value = sLanguage
                DBParam(1).Value = bMarkLinks
                ' iMenueLayout is stored in the TS_User_Design_GuiSurfaceID column. The column
                ' name and the argument name differ, so keep this mapping when changing either
                ' side.
                DBParam(2).Value = iMenueLayout
                DBParam(3).Value = iDockingDesign
                DBParam(4).Value = bLunaColors
                DBParam(5).Value = bShowRecordAfterEnterPressed
                ' Index 6 must remain the WHERE parameter. Inserting a new SET column means
                ' renumbering this index and the array bound together.
                DBParam(6).Value = guidUserID

                DBCommand.CommandText = "Update TS_User Set TS_User_UserLanguage = @" & DBParam(0).ParameterName & "" & _
                                            ", TS_User_Option_MarkLinks = @" & DBParam(1).ParameterName & "" & _
                                            ", TS_User_Design_GuiSurfaceID = @" & DBParam(2).ParameterName & "" & _
                                            ", TS_User_Design_DockingDesign = @" & DBParam(3).ParameterName & "" & _
                                            ", TS_User_Design_LunaColors = @" & DBParam(4).ParameterName & "" & _
                                            ", TS_User_Option_ShowRecordAfterEnterPressed = @" & DBParam(5).ParameterName & "" & _
                                            " WHERE TS_User_UserID = @" & DBParam(6).ParameterName & ""

                ' The loop counter i is reused here to add the parameters, still in index order 0
                ' to 6.
                For i = 0 To DBParam.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParam(i))
                Next
                dbTrans = GetNewDBTransaction(DBConn)
                DBCommand.Transaction = dbTrans
                DBCommand.ExecuteNonQuery()
                dbTrans.Commit()
                Return True
            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_SaveOptions", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function 'DB_SaveOptions

        ''' <summary>
        ''' Reassigns a user's records to the system administrator in T_KnowHow and then in
        ''' T_KnowHowHistory, inside one transaction. In each table, any row where the user is
        ''' either the owner or the last modifier gets both its owner fields and its modifier fields
        ''' set to the administrator.
        ''' </summary>
        Private Function DB_UpdateAllRecordsOfThisUserToSysAdmin(ByVal guidUserID As System.Guid, ByVal guidSysAdminUserID As System.Guid, ByVal sSysAdminUserName As String) As Boolean
            Dim dbTrans As DbTransaction = Nothing
            Dim j As Int32
            Try

                ' Pass j = 0 updates T_KnowHow and pass j = 1 updates T_KnowHowHistory. Each pass
                ' builds a fresh command and its own six parameters.
                For j = 0 To 1
                    Dim DBCommand As DbCommand = GetNewDBCommand()
                    DBCommand.Connection = DBConn
                    Dim DBParam(5) As DbParameter
                    Dim i As Int32
                    For i = 0 To DBParam.GetUpperBound(0)
                        DBParam(i) = GetNewDBParameter()
                        DBParam(i).ParameterName = i
                    Next

                    ' The administrator's ID and name are bound twice, and so is the user ID, so
                    ' that each placeholder has its own parameter object. For example, a row owned
                    ' by another user but last modified by guidUserID matches through @5, and its
                    ' owner is also overwritten with the administrator.
                    DBParam(0).Value = guidSysAdminUserID
                    DBParam(1).Value = sSysAdminUserName
                    DBParam(2).Value = guidSysAdminUserID
                    DBParam(3).Value = sSysAdminUserName
                    DBParam(4).Value = guidUserID
                    DBParam(5).Value = guidUserID
                    ' The two statements differ only in their table and column prefixes. Both keep
                    ' the placeholder order @0 to @5 to match the parameter order.
                    If j = 0 Then
                        DBCommand.CommandText = "Update T_KnowHow Set " & _
                                                " T_KnowHow_UserID = @" & DBParam(0).ParameterName & "" & _
                                                ", T_KnowHow_UserName = @" & DBParam(1).ParameterName & "" & _
                                                ", T_KnowHow_ModByUserID = @" & DBParam(2).ParameterName & "" & _
                                                ", T_KnowHow_ModByUserName = @" & DBParam(3).ParameterName & _
                                                " WHERE T_KnowHow_UserID = @" & DBParam(4).ParameterName & "" & _
                                                " or T_KnowHow_ModByUserID = @" & DBParam(5).ParameterName & ""
                    Else
                        DBCommand.CommandText = "Update T_KnowHowHistory Set " & _
                                        " T_KnowHowHistory_UserID = @" & DBParam(0).ParameterName & "" & _
                                        ", T_KnowHowHistory_UserName = @" & DBParam(1).ParameterName & "" & _
                                        ", T_KnowHowHistory_ModByUserID = @" & DBParam(2).ParameterName & "" & _
                                        ", T_KnowHowHistory_ModByUserName = @" & DBParam(3).ParameterName & _
                                        " WHERE T_KnowHowHistory_UserID = @" & DBParam(4).ParameterName & "" & _
                                        " or T_KnowHowHistory_ModByUserID = @" & DBParam(5).ParameterName & ""

                    End If
                    Dim iParam As Int32
                    For iParam = 0 To DBParam.GetUpperBound(0)
                        DBCommand.Parameters.Add(DBParam(iParam))
                    Next
                    ' Both passes run in one transaction, which is committed only after the
                    ' T_KnowHowHistory update has run.
                    If dbTrans Is Nothing Then dbTrans = GetNewDBTransaction(DBConn)
                    ' Both commands are enlisted in the same transaction. An exception in the
                    ' history pass rolls back the T_KnowHow changes as well.
                    DBCommand.Transaction = dbTrans
                    DBCommand.ExecuteNonQuery()
                Next
                ' dbTrans is only Nothing here if the loop never ran. With the fixed range of 0 to
                ' 1, it always holds the transaction from the first pass.
                dbTrans.Commit()
                Return True
            Catch ex As Exception
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_UpdateAllRecordsOfThisUserToSysAdmin", "", True, m_ILogError, ex)
            End Try
            Return False
        End Function 'DB_UpdateAllRecordsOfThisUserToSysAdmin

#End Region


    End Class 'clsDBBaseImpl

End Namespace
