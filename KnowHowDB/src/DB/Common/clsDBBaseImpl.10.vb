' Private data-access helpers of the database base class, each running one SQL statement or a
' short sequence against the shared open connection DBConn. Every query builds its command with
' GetNewDBCommand and its parameters with GetNewDBParameter. Each parameter is named by its array
' index, so the SQL refers to it as @0, @1 and so on. Lookups either fill an object the caller
' passes in or hand back an open DbDataReader that the caller must read and close. Writes run
' inside a transaction from GetNewDBTransaction, committed on success and rolled back in the
' Catch, and every method logs exceptions through clsLogError with m_ILogError and turns them into
' a return value instead of rethrowing.
Imports System.Data.Common
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.OStory

Namespace DB.Common

    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData
        Implements IDBSystem

#Region "Privat"

#Region "Medien"

#Region "Suchen"

        ''' <summary>
        ''' Returns, through the ByRef reader, each distinct link name stored for picture links,
        ''' paired with the type ID. Grouping by type and name with a HAVING filter on the type
        ''' collapses duplicates, so a name used by ten picture rows comes back once. The reader is
        ''' left open for the caller to read and close. False means the query failed before the
        ''' reader argument was assigned.
        ''' </summary>
        Private Function DB_GetMediaNameList(ByRef DBDataReader As DbDataReader) As Boolean
            Dim DBCommand As DbCommand
            Dim Parameters(0) As DbParameter
            Dim intCounter As Integer

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    ' The integer index is converted to a string, so the single parameter is named
                    ' 0 and appears in the SQL as @0. The same scheme lets every method here reuse
                    ' one loop for any number of parameters.
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = clsSystem.enuLinkType.Picture

                DBCommand.CommandText = "SELECT " & _
                                        "T_Link.T_Link_TypeID, " & _
                                        "T_Link.T_Link_Name " & _
                                        "FROM " & _
                                        "T_Link " & _
                                        "GROUP BY " & _
                                        "T_Link.T_Link_TypeID, " & _
                                        "T_Link.T_Link_Name " & _
                                        "HAVING " & _
                                        "T_Link.T_Link_TypeID = @" & Parameters(0).ParameterName & " "
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                DBDataReader = DBCommand.ExecuteReader

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetMediaNameList", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Same shape as DB_GetMediaNameList but groups on the location column, yielding each
        ''' distinct storage location used by picture links, paired with the type ID. The open
        ''' reader is handed to the caller, who must close it.
        ''' </summary>
        Private Function DB_GetMediaLocationList(ByRef DBDataReader As DbDataReader) As Boolean
            Dim DBCommand As DbCommand
            Dim Parameters(0) As DbParameter
            Dim intCounter As Integer

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = clsSystem.enuLinkType.Picture

                DBCommand.CommandText = "SELECT " & _
                                        "T_Link.T_Link_TypeID, " & _
                                        "T_Link.T_Link_Location " & _
                                        "FROM " & _
                                        "T_Link " & _
                                        "GROUP BY " & _
                                        "T_Link.T_Link_TypeID, " & _
                                        "T_Link.T_Link_Location " & _
                                        "HAVING " & _
                                        "T_Link.T_Link_TypeID = @" & Parameters(0).ParameterName & " "
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                DBDataReader = DBCommand.ExecuteReader

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetMediaLocationList", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


#End Region



#End Region


#Region "TreeView"

#Region "Suchen"

        ''' <summary>
        ''' Loads the record ID, title, record type and category ID of one T_KnowHow row into
        ''' KnowHowItemShort. A column holding DBNull leaves the matching field as it was. An ID
        ''' that matches no row leaves the whole item untouched while still returning True, so the
        ''' return value does not reveal a missing record; DB_CheckIfRecordExist answers that. The
        ''' reader is closed here on both the success and the error path.
        ''' </summary>
        Private Function DB_GetRecordShort(ByVal guidRecordID As Guid, _
                                           ByRef KnowHowItemShort As modKnowHowItemShort) As Boolean
            Dim DBDataReader As DbDataReader = Nothing
            Dim DBCommand As DbCommand
            Dim Parameters(0) As DbParameter
            Dim intCounter As Integer

            Try

                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = guidRecordID

                DBCommand.CommandText = "SELECT " & _
                                        "T_KnowHow_RecordID, " & _
                                        "T_KnowHow_CategoryID, " & _
                                        "T_KnowHow_RecordType, " & _
                                        "T_KnowHow_Title " & _
                                        "FROM " & _
                                        "T_KnowHow " & _
                                        "WHERE " & _
                                        "T_KnowHow_RecordID = @" & Parameters(0).ParameterName & " "
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                DBDataReader = DBCommand.ExecuteReader
                ' RecordID is the filter column, so normally at most one row arrives; if several
                ' did, the fields of the last row read would win.
                While DBDataReader.Read
                    If DBDataReader("T_KnowHow_RecordID") Is DBNull.Value Then
                        'Leere Spalte
                    Else
                        KnowHowItemShort.RecordID = DBDataReader("T_KnowHow_RecordID")
                    End If

                    If DBDataReader("T_KnowHow_Title") Is DBNull.Value Then
                        'Leere Spalte
                    Else
                        KnowHowItemShort.Title = DBDataReader("T_KnowHow_Title")
                    End If

                    If DBDataReader("T_KnowHow_RecordType") Is DBNull.Value Then
                        'Leere Spalte
                    Else
                        KnowHowItemShort.RecordType = DBDataReader("T_KnowHow_RecordType")
                    End If

                    If DBDataReader("T_KnowHow_CategoryID") Is DBNull.Value Then
                        'Leere Spalte
                    Else
                        KnowHowItemShort.CategoryID = DBDataReader("T_KnowHow_CategoryID")
                    End If
                End While
                DBDataReader.Close()

                Return True
            Catch ex As Exception
                ' Closing only a reader that exists and is still open avoids a second Close on a
                ' reader the Try block already closed or never obtained.
                If DBDataReader IsNot Nothing AndAlso Not DBDataReader.IsClosed Then
                    DBDataReader.Close()
                End If
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetRecordShort", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region "Einfügen"

        ''' <summary>
        ''' Reports whether a workspace row exists, meaning any T_KnowHow row of record type 'd'. A
        ''' count of 1 or more gives True and 0 gives False.
        ''' </summary>
        Private Function DB_CheckWorkspace() As Boolean
            Dim DBCommand As DbCommand
            Dim Result As Integer = 0

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn
                DBCommand.CommandText = "SELECT Count(*) FROM T_KnowHow WHERE T_KnowHow_RecordType = 'd'"
                ' Count(*) always yields a number, so the conversion of the scalar to Integer also
                ' holds for an empty table, which gives 0.
                Result = DBCommand.ExecuteScalar
                If Result > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                ' On an exception the check answers True, so a database that cannot be queried is
                ' treated as already having the workspace, and this result does not lead to a
                ' create call.
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CheckWorkspace", "", True, m_ILogError, ex)
                Return True
            End Try
        End Function

        ''' <summary>
        ''' Inserts the 'd' row that DB_CheckWorkspace looks for. It uses a fresh GUID as record ID,
        ''' the first system administrator returned by GetUserSysAdmin as owner, an empty user name
        ''' and a title from the language texts, and it sets no category ID.
        ''' </summary>
        Private Function DB_CreateWorkspaceInDB() As Boolean
            Dim DBTransaction As DbTransaction = Nothing
            Dim DBCommand As DbCommand
            Dim Parameters(4) As DbParameter
            Dim intCounter As Integer
            Dim User As List(Of modUser)

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = Guid.NewGuid


                'User
                User = New List(Of modUser)
                ' Both failure exits happen before a transaction exists, so nothing needs rolling
                ' back. When several administrators exist, only the one at index 0 is used.
                If Not GetUserSysAdmin(User) Then
                    'Not OK
                    Return False
                End If
                If User.Count = 0 Then
                    'Kein Admin gefunden
                    Return False
                End If

                Parameters(1).Value = User(0).TS_User_UserID
                Parameters(2).Value = ""
                Parameters(3).Value = "d"
                ' The title is entry 1 of the frmTreeView section of the language texts, so the
                ' stored name is in the language active when the row is created.
                Parameters(4).Value = m_ILanguages.GetLanguageText("frmTreeView", 1)

                DBCommand.CommandText = "INSERT INTO T_KnowHow " & _
                                        "(" & _
                                        "T_KnowHow_RecordID, " & _
                                        "T_KnowHow_UserID, " & _
                                        "T_KnowHow_UserName, " & _
                                        "T_KnowHow_RecordType, " & _
                                        "T_KnowHow_Title" & _
                                        ") VALUES (" & _
                                        "@" & Parameters(0).ParameterName & ", " & _
                                        "@" & Parameters(1).ParameterName & ", " & _
                                        "@" & Parameters(2).ParameterName & ", " & _
                                        "@" & Parameters(3).ParameterName & ", " & _
                                        "@" & Parameters(4).ParameterName & ")"

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                ' The transaction is begun only after the command is fully built and is attached
                ' before execution, so the insert runs inside it. A failure in ExecuteNonQuery or
                ' Commit reaches the Catch, which rolls back.
                DBTransaction = Me.GetNewDBTransaction(DBConn)
                DBCommand.Transaction = DBTransaction

                'Ins. Eintrag hinzufügen
                DBCommand.ExecuteNonQuery()

                DBTransaction.Commit()

                Return True
            Catch ex As Exception
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CreateWorkspaceInDB", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same test as DB_CheckWorkspace, here for a recycle-bin row of record type 'r', with the
        ''' same rule that an exception yields True.
        ''' </summary>
        Private Function DB_CheckRecyledBin() As Boolean
            Dim DBCommand As DbCommand
            Dim Result As Integer = 0

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn
                DBCommand.CommandText = "SELECT Count(*) FROM T_KnowHow WHERE T_KnowHow_RecordType = 'r'"
                Result = DBCommand.ExecuteScalar()
                If Result > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CheckRecyledBin", "", True, m_ILogError, ex)
                Return True
            End Try
        End Function

        ''' <summary>
        ''' Mirror of DB_CreateWorkspaceInDB for the 'r' row, with identical columns, owner and
        ''' transaction handling; the record type is 'r' and the title comes from entry 2 of
        ''' frmTreeView. Nothing here checks for an existing row first, so calling it when
        ''' DB_CheckRecyledBin already returns True adds a second 'r' row.
        ''' </summary>
        Private Function DB_CreateRecyledBinInDB() As Boolean
            Dim DBTransaction As DbTransaction = Nothing
            Dim DBCommand As DbCommand
            Dim Parameters(4) As DbParameter
            Dim intCounter As Integer
            Dim User As List(Of modUser)

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = Guid.NewGuid

                'User
                User = New List(Of modUser)
                If Not GetUserSysAdmin(User) Then
                    'Not OK
                    Return False
                End If
                If User.Count = 0 Then
                    'Kein Admin gefunden
                    Return False
                End If

                Parameters(1).Value = User(0).TS_User_UserID
                Parameters(2).Value = ""
                Parameters(3).Value = "r"
                Parameters(4).Value = m_ILanguages.GetLanguageText("frmTreeView", 2)

                DBCommand.CommandText = "INSERT INTO T_KnowHow " & _
                                        "(" & _
                                        "T_KnowHow_RecordID, " & _
                                        "T_KnowHow_UserID, " & _
                                        "T_KnowHow_UserName, " & _
                                        "T_KnowHow_RecordType, " & _
                                        "T_KnowHow_Title" & _
                                        ") VALUES (" & _
                                        "@" & Parameters(0).ParameterName & ", " & _
                                        "@" & Parameters(1).ParameterName & ", " & _
                                        "@" & Parameters(2).ParameterName & ", " & _
                                        "@" & Parameters(3).ParameterName & ", " & _
                                        "@" & Parameters(4).ParameterName & ")"

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                DBTransaction = Me.GetNewDBTransaction(DBConn)
                DBCommand.Transaction = DBTransaction

                'Ins. Eintrag hinzufügen
                DBCommand.ExecuteNonQuery()

                DBTransaction.Commit()

                Return True
            Catch ex As Exception
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CreateRecyledBinInDB", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region "Suchen"

        ''' <summary>
        ''' Counts every T_KnowHow row of any record type, including the 'd' and 'r' rows. A failed
        ''' query returns 0, which looks the same to callers as an empty table.
        ''' </summary>
        Private Function DB_GetCountAllRecords() As Integer
            Dim DBCommand As DbCommand

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn
                DBCommand.CommandText = "SELECT count(*) FROM T_KnowHow "
                Return DBCommand.ExecuteScalar()
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetCountAllRecords", "", True, m_ILogError, ex)
                Return 0
            End Try
        End Function


        ''' <summary>
        ''' Counts only rows of record type 'k' or 't', so 'd', 'r' and any other types are
        ''' excluded. For example, a table with one 'd', one 'r', three 'k' and two 't' rows gives 5
        ''' here and 7 from DB_GetCountAllRecords. Errors give 0.
        ''' </summary>
        Private Function DB_GetCountAllRecordsForVersion() As Integer
            Dim DBCommand As DbCommand

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn
                DBCommand.CommandText = "SELECT count(*) FROM T_KnowHow where T_KnowHow_RecordType = 'k' or T_KnowHow_RecordType = 't'"
                Return DBCommand.ExecuteScalar()
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetCountAllRecords", "", True, m_ILogError, ex)
                Return 0
            End Try
        End Function


#End Region

#Region "Löschen"
        ''' <summary>
        ''' Counts the rows whose category ID equals the given record ID, which are the direct
        ''' children of that node; only one level is checked. Any count above zero gives True. An
        ''' exception gives False, which reads the same as a node without children.
        ''' </summary>
        Private Function DB_CheckIfSubnodesUnderNode(ByVal guidRecordID As Guid) As Boolean
            Dim DBCommand As DbCommand
            Dim Parameters(0) As DbParameter
            Dim intCounter As Integer

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = guidRecordID

                DBCommand.CommandText = "SELECT count(*) FROM T_KnowHow " & _
                                        "Where T_KnowHow_CategoryID = @" & Parameters(0).ParameterName & " "
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                ' ExecuteScalar returns an Object, so the comparison with 0 is resolved at run
                ' time and works for whichever numeric type the provider returns for the count.
                If DBCommand.ExecuteScalar > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CheckIfSubnodesUnderNode", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#End Region

#Region "KnowHow"

#Region "Suchen"
        ''' <summary>
        ''' Works in two steps. It first reads the category ID of the given record, then opens a
        ''' reader on the row whose record ID equals that category, which is the parent, returning
        ''' its ID, category, type and title. True means the reader was opened and now belongs to
        ''' the caller to read and close. False covers a record without a category, a record ID that
        ''' matches nothing, and any exception.
        ''' </summary>
        Private Function DB_GetCategoryOfRecord(ByVal guidRecordID As Guid, _
                                                ByRef DBDataReader As DbDataReader) As Boolean
            Dim DBCommand1, DBCommand2 As DbCommand
            Dim Parameters1(0) As DbParameter
            Dim Parameters2(0) As DbParameter
            Dim guidResult As Guid
            Dim intCounter As Integer

            Try
                DBCommand1 = Me.GetNewDBCommand
                DBCommand1.Connection = DBConn

                For intCounter = 0 To Parameters1.GetUpperBound(0)
                    Parameters1(intCounter) = Me.GetNewDBParameter
                    Parameters1(intCounter).ParameterName = intCounter
                Next
                Parameters1(0).Value = guidRecordID

                DBCommand1.CommandText = "SELECT T_KnowHow_CategoryID " & _
                                         "FROM T_KnowHow " & _
                                         "WHERE T_KnowHow_RecordID = @" & Parameters1(0).ParameterName & " "
                For intCounter = 0 To Parameters1.GetUpperBound(0)
                    DBCommand1.Parameters.Add(Parameters1(intCounter))
                Next

                ' If no row matches, ExecuteScalar returns Nothing, which converts to Guid.Empty
                ' and so takes the False path below.
                guidResult = DBCommand1.ExecuteScalar
                If Not guidResult = Guid.Empty Then

                    DBCommand2 = Me.GetNewDBCommand
                    DBCommand2.Connection = DBConn

                    For intCounter = 0 To Parameters2.GetUpperBound(0)
                        Parameters2(intCounter) = Me.GetNewDBParameter
                        Parameters2(intCounter).ParameterName = intCounter
                    Next
                    Parameters2(0).Value = guidResult

                    DBCommand2.CommandText = "SELECT " & _
                                             "T_KnowHow_RecordID, " & _
                                             "T_KnowHow_CategoryID, " & _
                                             "T_KnowHow_RecordType, " & _
                                             "T_KnowHow_Title " & _
                                             "FROM T_KnowHow " & _
                                             "WHERE T_KnowHow_RecordID = @" & Parameters2(0).ParameterName & " "
                    For intCounter = 0 To Parameters2.GetUpperBound(0)
                        DBCommand2.Parameters.Add(Parameters2(intCounter))
                    Next

                    ' The reader can still be empty if the category ID points at a row that no
                    ' longer exists; True only means the second query ran.
                    DBDataReader = DBCommand2.ExecuteReader

                    Return True
                End If
                Return False
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetCategoryOfRecord", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region

#Region "Updaten"
        ''' <summary>
        ''' Restores a record from one of its history entries. It copies the record type, full path,
        ''' title, Divers and DiversJustText content, record password, special text and the modifier
        ''' fields from the T_KnowHowHistory row onto the live T_KnowHow row. Columns that are not
        ''' listed, such as the category ID, keep their current values, so the record keeps its
        ''' place in the tree.
        ''' </summary>
        Private Function DB_RecoverHistoryRecord(ByVal guidKnowHowHistoryID As Guid, _
                                                 ByVal guidKnowHowRecordID As Guid) As Boolean
            Dim DBTransaction As DbTransaction = Nothing
            Dim DBCommand As DbCommand
            Dim Parameters(1) As DbParameter
            Dim intCounter As Integer

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = guidKnowHowHistoryID
                Parameters(1).Value = guidKnowHowRecordID

                ' The join is on record ID, and the filter checks both the history ID and the
                ' record ID, so a history entry can only be applied to the record it belongs to. A
                ' mismatched pair updates zero rows, and the method still returns True.
                DBCommand.CommandText = "UPDATE T_KnowHow INNER JOIN T_KnowHowHistory ON T_KnowHow.T_KnowHow_RecordID = T_KnowHowHistory.T_KnowHowHistory_RecordID " & _
                                        "SET T_KnowHow.T_KnowHow_RecordType = [T_KnowHowHistory].[T_KnowHowHistory_RecordType], " & _
                                        "T_KnowHow.T_KnowHow_FullPath = [T_KnowHowHistory].[T_KnowHowHistory_FullPath], " & _
                                        "T_KnowHow.T_KnowHow_Title = [T_KnowHowHistory].[T_KnowHowHistory_Title], " & _
                                        "T_KnowHow.T_KnowHow_Divers = [T_KnowHowHistory].[T_KnowHowHistory_Divers], " & _
                                        "T_KnowHow.T_KnowHow_DiversJustText = [T_KnowHowHistory].[T_KnowHowHistory_DiversJustText], " & _
                                        "T_KnowHow.T_KnowHow_RecordPassword = [T_KnowHowHistory].[T_KnowHowHistory_RecordPassword], " & _
                                        "T_KnowHow.T_KnowHow_SpecialText = [T_KnowHowHistory].[T_KnowHowHistory_SpecialText], " & _
                                        "T_KnowHow.T_KnowHow_ModByUserID = [T_KnowHowHistory].[T_KnowHowHistory_ModByUserID], " & _
                                        "T_KnowHow.T_KnowHow_ModByUserName = [T_KnowHowHistory].[T_KnowHowHistory_ModByUserName], " & _
                                        "T_KnowHow.T_KnowHow_ModDate = [T_KnowHowHistory].[T_KnowHowHistory_ModDate] " & _
                                        "Where [T_KnowHowHistory].[T_KnowHowHistory_KnowHowHistoryID] = @" & Parameters(0).ParameterName & " " & _
                                        "and [T_KnowHowHistory].[T_KnowHowHistory_RecordID] = @" & Parameters(1).ParameterName & ""
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                ' As in the create methods, the transaction wraps just this one statement and is
                ' rolled back in the Catch if the update or the commit fails.
                DBTransaction = Me.GetNewDBTransaction(DBConn)
                DBCommand.Transaction = DBTransaction

                DBCommand.ExecuteNonQuery()

                DBTransaction.Commit()

                Return True
            Catch ex As Exception
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_RecoverHistoryRecord", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region

#Region "Löschen"
        ''' <summary>
        ''' Deletes each history entry whose ID is in DeleteList, one command per ID, all inside one
        ''' transaction. Either every delete is committed, or after an exception the Catch rolls all
        ''' of them back. The list is only read. An empty list gives an array with upper bound -1,
        ''' so the loop is skipped, an empty transaction is committed and True is returned.
        ''' </summary>
        Private Function DB_DeleteHistorySelectedItems(ByRef DeleteList As List(Of Guid)) As Boolean
            Dim DBTransaction As DbTransaction = Nothing
            Dim Parameters() As DbParameter
            Dim DBCommand As DbCommand
            Dim intCounter As Integer

            Try
                DBTransaction = Me.GetNewDBTransaction(DBConn)
                ReDim Parameters(DeleteList.Count - 1)
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand = Me.GetNewDBCommand
                    DBCommand.Connection = DBConn
                    DBCommand.Transaction = DBTransaction

                    Parameters(intCounter) = Me.GetNewDBParameter
                    ' Each command gets only its own parameter, named by the loop index. With
                    ' three IDs the commands use @0, @1 and @2 in turn, each binding the ID at
                    ' that position of DeleteList.
                    Parameters(intCounter).ParameterName = intCounter
                    Parameters(intCounter).Value = DeleteList(intCounter)

                    ' Both supported database types get the same statement. Any other type leaves
                    ' the method with False before Commit is reached.
                    Select Case DBInformation.DBType
                        Case clsSystem.enuDBType.SQL
                            DBCommand.CommandText = "Delete From T_KnowHowHistory " & _
                                                    "Where T_KnowHowHistory_KnowHowHistoryID = @" & Parameters(intCounter).ParameterName & " "
                        Case clsSystem.enuDBType.Access
                            DBCommand.CommandText = "Delete From T_KnowHowHistory " & _
                                                    "Where T_KnowHowHistory_KnowHowHistoryID = @" & Parameters(intCounter).ParameterName & " "
                        Case Else
                            'Fehler die DBType stimmte nicht überein
                            Return False
                    End Select
                    DBCommand.Parameters.Add(Parameters(intCounter))
                    DBCommand.ExecuteNonQuery()
                Next
                DBTransaction.Commit()

                Return True
            Catch ex As Exception
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_DeleteHistorySelectedItems", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region
#End Region

#Region "Linking-DB"

#Region "Suchen"
        ''' <summary>
        ''' Tells whether a T_KnowHow row with the given record ID exists; a count above zero gives
        ''' True. An exception also gives False, so a failed query looks the same as a missing
        ''' record.
        ''' </summary>
        Private Function DB_CheckIfRecordExist(ByVal guidRecordID As Guid) As Boolean
            Dim DBCommand As DbCommand
            Dim Parameters(0) As DbParameter
            Dim intCounter As Integer

            Try
                DBCommand = Me.GetNewDBCommand
                DBCommand.Connection = DBConn

                For intCounter = 0 To Parameters.GetUpperBound(0)
                    Parameters(intCounter) = Me.GetNewDBParameter
                    Parameters(intCounter).ParameterName = intCounter
                Next
                Parameters(0).Value = guidRecordID

                DBCommand.CommandText = "SELECT count(*) FROM T_KnowHow " & _
                                        "Where T_KnowHow_RecordID = @" & Parameters(0).ParameterName & ""
                For intCounter = 0 To Parameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(Parameters(intCounter))
                Next

                If DBCommand.ExecuteScalar > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CheckIfRecordExist", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region

#End Region
#End Region

    End Class

End Namespace
