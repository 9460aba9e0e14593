' Reads and aggregates record authorizations, searches and relocates link entries, releases record
' locks, and finds the next tree node whose children have not yet been loaded. Authorization rows
' are loaded with two queries per record, one joined to users and one joined to user groups, and
' both pass through the shared ReadAuthorization reader. GetMaxAuthorization combines them with
' the logged-in user's identity and group memberships to produce one set of rights. Each query
' builds a new modDBComContainer, binds positional parameters named "0" and "1", and runs it
' through GetDataReader or ExecuteCommand. Every method catches its own exceptions, logs them
' through ErrorOccured with m_ILogError, and reports failure as False.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Log.Error.clsLogError
Imports System.Windows.Forms
Imports KnowHowDB.Model.DB
Imports KnowHowClient.Environment
Imports System.Data.Common
Imports KnowHowClient

Namespace DB.Common
    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBSystem, IDBData

#Region "General methods"


#Region "User Implementation"

        ''' <summary>
        ''' Performs a depth-first, pre-order search for the first modTreeNode whose SubNodesFilled
        ''' is False and stores it in m_nodeNextNode. For example, if A is filled and has children
        ''' A1 (filled) and A2 (not filled), followed by an unfilled sibling B, the result is A2 and
        ''' B is never checked.
        ''' </summary>
        Private Sub SearchNextNode(ByVal TreeNodes As TreeNodeCollection)
            Try

                ' The search ends as soon as m_nodeNextNode holds a node, so a caller must set it
                ' to Nothing before starting a new search. This check also unwinds the recursive
                ' calls once a match has been found deeper in the tree.
                If Not m_nodeNextNode Is Nothing Then
                    Exit Sub
                End If

                ' Each tree node is cast to modTreeNode. A node of any other type throws, and the
                ' exception is caught and logged below.
                For Each NodeTemp As modTreeNode In TreeNodes
                    If Not m_nodeNextNode Is Nothing Then
                        Exit For
                    End If

                    ' An unfilled node is taken before its own children are examined, so its
                    ' subtree is never searched.
                    If Not NodeTemp.SubNodesFilled Then
                        m_nodeNextNode = NodeTemp
                        Exit For
                    End If

                    ' Recursion only descends into nodes that are already filled and have
                    ' children. The check at the top of the loop stops the remaining siblings once
                    ' a deeper call has found a match.
                    If NodeTemp.Nodes.Count > 0 Then
                        SearchNextNode(NodeTemp.Nodes)
                    End If
                Next

            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "SearchNextNode", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Appends to AuthorizationList, without clearing it, every authorization row for the
        ''' record: first the rows tied to a user, then the rows tied to a user group. The list must
        ''' already exist, because ReadAuthorization calls Add on it. A failure in either query
        ''' makes the result False, but the rows that were already read stay in the list.
        ''' </summary>
        Public Function GetAuthorization(ByVal guidRecordID As Guid, ByRef AuthorizationList As List(Of modAuthorization)) As Boolean Implements IDBData.GetAuthorization
            Dim DBAdapterCommand As modDBComContainer = Nothing
            Dim bReturnValue As Boolean
            Try
                bReturnValue = True

                ' The INNER JOIN with TS_User keeps only authorization rows whose user ID matches
                ' an existing user, and it supplies TS_User_UserName for each row.
                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT T_Authorization.*, TS_User.TS_User_UserName " & _
                                            "FROM TS_User INNER JOIN T_Authorization ON TS_User.TS_User_UserID = T_Authorization.T_Authorization_UserID " & _
                                            "WHERE T_Authorization.T_Authorization_RecordID = @0 "

                ' The record ID is bound as parameter @0. The same ID is bound again for the
                ' second query.
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))

                ' ReadAuthorization closes the reader itself, so the IsClosed check that follows
                ' normally finds the reader already closed.
                If GetDataReader(DBAdapterCommand) Then
                    If Not ReadAuthorization(DBAdapterCommand.DataReader, False, AuthorizationList) Then
                        bReturnValue = False
                    End If
                Else
                    bReturnValue = False
                End If

                ' The first reader is closed before the container is replaced, because the Finally
                ' block can only reach the container that is current at the end.
                If Not DBAdapterCommand.DataReader.IsClosed Then
                    DBAdapterCommand.DataReader.Close()
                End If

                ' The second query uses the user-group join, and ReadAuthorization is called with
                ' True so that it fills UserGroup instead of UserName.
                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT T_Authorization.*, TS_UserGroup.TS_UserGroup_UserGroup " & _
                                            "FROM TS_UserGroup INNER JOIN T_Authorization ON TS_UserGroup.TS_UserGroup_UserGroupID = T_Authorization.T_Authorization_UserGroupID " & _
                                            "WHERE T_Authorization.T_Authorization_RecordID = @0 "

                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))

                If GetDataReader(DBAdapterCommand) Then
                    If Not ReadAuthorization(DBAdapterCommand.DataReader, True, AuthorizationList) Then
                        bReturnValue = False
                    End If
                Else
                    bReturnValue = False
                End If

                If Not DBAdapterCommand.DataReader.IsClosed Then
                    DBAdapterCommand.DataReader.Close()
                End If

                ' The result is True only when both queries and both reads succeeded.
                Return bReturnValue
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "GetAuthorization", "", True, m_ILogError, ex)
                Return False
            Finally
                ' This covers an exception thrown between opening a reader and closing it, and
                ' leaves no reader open.
                If Not DBAdapterCommand Is Nothing Then
                    If Not DBAdapterCommand.DataReader Is Nothing Then
                        If Not DBAdapterCommand.DataReader.IsClosed Then
                            DBAdapterCommand.DataReader.Close()
                        End If
                    End If
                End If

            End Try

        End Function

        ''' <summary>
        ''' Loads a single authorization by its own ID into AuthorizationItem. It returns True when
        ''' the query and the read succeed, even if no row matched, in which case AuthorizationItem
        ''' is left unchanged.
        ''' </summary>
        Public Function GetAuthorization(ByVal guidAuthorizationID As Guid, ByRef AuthorizationItem As modAuthorization) As Boolean Implements IDBData.GetAuthorization
            Dim DBAdapterCommand As modDBComContainer = Nothing
            Try

                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT * " & _
                                            "FROM T_Authorization " & _
                                            "WHERE T_Authorization_AuthorizationID = @0 "

                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidAuthorizationID))

                ' AndAlso keeps ReadAuthorization from running when no reader was obtained.
                If GetDataReader(DBAdapterCommand) AndAlso ReadAuthorization(DBAdapterCommand.DataReader, AuthorizationItem) Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "GetAuthorization(guid,modAuthorization)", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBAdapterCommand Is Nothing Then
                    If Not DBAdapterCommand.DataReader Is Nothing Then
                        If Not DBAdapterCommand.DataReader.IsClosed Then
                            DBAdapterCommand.DataReader.Close()
                        End If
                    End If
                End If
            End Try
        End Function

        ''' <summary>
        ''' Works out the highest rights the logged-in user holds on a record. The record owner and
        ''' any member of a system-administrator group get every right. Anyone else gets the union
        ''' of every flag set in the authorization rows that name them directly or name one of their
        ''' groups. The result is written into the properties of the MaxAuthorization passed in.
        ''' </summary>
        Public Function GetMaxAuthorization(ByVal guidRecordID As Guid, ByRef MaxAuthorization As modAuthorization) As Boolean Implements IDBData.GetMaxAuthorization
            Dim DBAdapterCommand As modDBComContainer = Nothing


            Try
                DBAdapterCommand = New modDBComContainer

                ' The record's owner is read first, because ownership alone decides the outcome
                ' before any authorization rows are loaded.
                DBAdapterCommand.CommandText = "SELECT T_KnowHow_UserID FROM T_KnowHow WHERE T_KnowHow_RecordID = @0"
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))
                ' This is the only early failure that resets every flag to False. The failures
                ' later on return False and leave MaxAuthorization as the caller passed it.
                If Not GetDataReader(DBAdapterCommand) Then
                    MaxAuthorization.AuthorizationFull = False
                    MaxAuthorization.AuthorizationNew = False
                    MaxAuthorization.AuthorizationEdit = False
                    MaxAuthorization.AuthorizationDelete = False
                    MaxAuthorization.AuthorizationRead = False
                    MaxAuthorization.AuthorizationAuthorization = False
                    Return False
                End If
                ' If the query returns no rows, or only a NULL owner, tmpOwnerGuid keeps its
                ' default value. If it returns several rows, the last one read wins.
                Dim tmpOwnerGuid As Guid = Nothing
                Do While DBAdapterCommand.DataReader.Read
                    If DBAdapterCommand.DataReader.Item("T_KnowHow_UserID") Is System.DBNull.Value Then
                        tmpOwnerGuid = Nothing
                    Else
                        tmpOwnerGuid = CType(DBAdapterCommand.DataReader.Item("T_KnowHow_UserID"), Guid)
                    End If
                Loop
                ' The owner reader must be closed before the container is replaced for the
                ' authorization queries.
                DBAdapterCommand.DataReader.Close()


                'If the logged in user is the SystemAdministrator or the owner the maximum authorization will be full
                ' Either condition grants every right and ends the method before any
                ' authorization rows are read.
                If LogedInUser.UserGroups.Exists(Function(g) g.IsSystemAdministrator) Or tmpOwnerGuid = LogedInUser.TS_User_UserID Then
                    MaxAuthorization.AuthorizationFull = True
                    MaxAuthorization.AuthorizationNew = True
                    MaxAuthorization.AuthorizationEdit = True
                    MaxAuthorization.AuthorizationDelete = True
                    MaxAuthorization.AuthorizationRead = True
                    MaxAuthorization.AuthorizationAuthorization = True
                    Return True
                End If

                ' This list collects both the user rows and the group rows, so the loop below can
                ' treat them the same way.
                Dim authorizationList As New List(Of modAuthorization)


                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT T_Authorization.*, TS_User.TS_User_UserName " & _
                                            "FROM TS_User INNER JOIN T_Authorization ON TS_User.TS_User_UserID = T_Authorization.T_Authorization_UserID " & _
                                            "WHERE T_Authorization.T_Authorization_RecordID = @0 "

                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))

                ' A failed read here returns False at once, and the Finally block then closes the
                ' open reader.
                If GetDataReader(DBAdapterCommand) Then
                    If Not ReadAuthorization(DBAdapterCommand.DataReader, False, authorizationList) Then
                        Return False
                    End If
                Else
                    Return False
                End If

                If Not DBAdapterCommand.DataReader.IsClosed Then
                    DBAdapterCommand.DataReader.Close()
                End If


                ' Group-linked rows are appended to the same list after the user-linked rows. The
                ' order has no effect on the result, because the flags are only ever switched on.
                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT T_Authorization.*, TS_UserGroup.TS_UserGroup_UserGroup " & _
                                            "FROM TS_UserGroup INNER JOIN T_Authorization ON TS_UserGroup.TS_UserGroup_UserGroupID = T_Authorization.T_Authorization_UserGroupID " & _
                                            "WHERE T_Authorization.T_Authorization_RecordID = @0 "

                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))

                If GetDataReader(DBAdapterCommand) Then
                    If Not ReadAuthorization(DBAdapterCommand.DataReader, True, authorizationList) Then
                        Return False
                    End If
                Else
                    Return False
                End If

                If Not DBAdapterCommand.DataReader.IsClosed Then
                    DBAdapterCommand.DataReader.Close()
                End If


                ' Every flag starts at False, so a right exists only if some matching row grants
                ' it.
                MaxAuthorization.AuthorizationFull = False
                MaxAuthorization.AuthorizationNew = False
                MaxAuthorization.AuthorizationEdit = False
                MaxAuthorization.AuthorizationDelete = False
                MaxAuthorization.AuthorizationRead = False
                MaxAuthorization.AuthorizationAuthorization = False


                ' When the record has no authorization rows at all, the method reports success and
                ' the user holds no rights.
                If authorizationList.Count = 0 Then
                    Return True
                End If

                ' A row applies if its UserID is the logged-in user or its UserGroupID belongs to
                ' one of the user's groups. For example, a user row granting Read and a group row
                ' granting Edit and Read give Read=True and Edit=True, with all other flags False.
                For Each tmpAuthorization As modAuthorization In authorizationList

                    ' Or evaluates both sides. The Exists lambda runs for every row, including
                    ' rows that already match the user ID.
                    If tmpAuthorization.UserID = LogedInUser.TS_User_UserID Or LogedInUser.UserGroups.Exists(Function(g) g.UserGroupID = tmpAuthorization.UserGroupID) Then

                        ' Each flag is only ever set to True, never back to False, so one granting
                        ' row is enough for that right.
                        If tmpAuthorization.AuthorizationFull = True Then
                            MaxAuthorization.AuthorizationFull = True
                        End If
                        If tmpAuthorization.AuthorizationNew = True Then
                            MaxAuthorization.AuthorizationNew = True
                        End If
                        If tmpAuthorization.AuthorizationEdit = True Then
                            MaxAuthorization.AuthorizationEdit = True
                        End If
                        If tmpAuthorization.AuthorizationDelete = True Then
                            MaxAuthorization.AuthorizationDelete = True
                        End If
                        If tmpAuthorization.AuthorizationRead = True Then
                            MaxAuthorization.AuthorizationRead = True
                        End If
                        If tmpAuthorization.AuthorizationAuthorization = True Then
                            MaxAuthorization.AuthorizationAuthorization = True
                        End If
                    End If
                Next

                ' True here means the rights were worked out, not that any right was granted.
                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "GetMaxAuthorization", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBAdapterCommand Is Nothing Then
                    If Not DBAdapterCommand.DataReader Is Nothing Then
                        If Not DBAdapterCommand.DataReader.IsClosed Then
                            DBAdapterCommand.DataReader.Close()
                        End If
                    End If
                End If

            End Try

        End Function

        ''' <summary>
        ''' Turns every remaining row of the reader into a new modAuthorization and appends it to
        ''' AuthorizationList. The reader is always closed on exit. NULL IDs become Nothing, NULL
        ''' flags become False, and a NULL name becomes an empty string.
        ''' </summary>
        Private Function ReadAuthorization(ByRef DBDataReader As DbDataReader, ByVal bUserGroups As Boolean, ByRef AuthorizationList As List(Of modAuthorization)) As Boolean
            Dim AuthorizationItem As modAuthorization
            Try
                ' If the list is Nothing, or a column is missing from the result set, an exception
                ' is thrown. It is caught below, and the method returns False with whatever rows
                ' were already added.
                Do While DBDataReader.Read

                    ' A new object is created for each row, so every list entry is independent of
                    ' the others.
                    AuthorizationItem = New modAuthorization
                    If DBDataReader.Item("T_Authorization_AuthorizationID") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationID = Nothing
                    Else
                        AuthorizationItem.AuthorizationID = CType(DBDataReader.Item("T_Authorization_AuthorizationID"), Guid)
                    End If
                    If DBDataReader.Item("T_Authorization_RecordID") Is System.DBNull.Value Then
                        AuthorizationItem.RecordID = Nothing
                    Else
                        AuthorizationItem.RecordID = CType(DBDataReader.Item("T_Authorization_RecordID"), Guid)
                    End If

                    ' A row carries either a user ID or a group ID. GetMaxAuthorization compares
                    ' both fields against the logged-in user.
                    If DBDataReader.Item("T_Authorization_UserGroupID") Is System.DBNull.Value Then
                        AuthorizationItem.UserGroupID = Nothing
                    Else
                        AuthorizationItem.UserGroupID = CType(DBDataReader.Item("T_Authorization_UserGroupID"), Guid)
                    End If
                    If DBDataReader.Item("T_Authorization_UserID") Is System.DBNull.Value Then
                        AuthorizationItem.UserID = Nothing
                    Else
                        AuthorizationItem.UserID = CType(DBDataReader.Item("T_Authorization_UserID"), Guid)
                    End If

                    ' The flag columns are cast straight to Boolean, so they must hold values that
                    ' convert to Boolean.
                    If DBDataReader.Item("T_Authorization_Full") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationFull = False
                    Else
                        AuthorizationItem.AuthorizationFull = CType(DBDataReader.Item("T_Authorization_Full"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_New") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationNew = False
                    Else
                        AuthorizationItem.AuthorizationNew = CType(DBDataReader.Item("T_Authorization_New"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Edit") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationEdit = False
                    Else
                        AuthorizationItem.AuthorizationEdit = CType(DBDataReader.Item("T_Authorization_Edit"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Delete") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationDelete = False
                    Else
                        AuthorizationItem.AuthorizationDelete = CType(DBDataReader.Item("T_Authorization_Delete"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Read") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationRead = False
                    Else
                        AuthorizationItem.AuthorizationRead = CType(DBDataReader.Item("T_Authorization_Read"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Authorization") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationAuthorization = False
                    Else
                        AuthorizationItem.AuthorizationAuthorization = CType(DBDataReader.Item("T_Authorization_Authorization"), Boolean)
                    End If

                    ' bUserGroups must match the query that was run. The user query only returns
                    ' TS_User_UserName and the group query only returns TS_UserGroup_UserGroup, so
                    ' reading the other column would throw.
                    If bUserGroups Then
                        If DBDataReader.Item("TS_UserGroup_UserGroup") Is System.DBNull.Value Then
                            AuthorizationItem.UserGroup = ""
                        Else
                            AuthorizationItem.UserGroup = CType(DBDataReader.Item("TS_UserGroup_UserGroup"), String)
                        End If
                    Else
                        If DBDataReader.Item("TS_User_UserName") Is System.DBNull.Value Then
                            AuthorizationItem.UserName = ""
                        Else
                            AuthorizationItem.UserName = CType(DBDataReader.Item("TS_User_UserName"), String)
                        End If
                    End If
                    ' Items are appended in reader order, after anything the caller already put in
                    ' the list.
                    AuthorizationList.Add(AuthorizationItem)
                Loop

                ' The reader is closed here and again in Finally. The IsClosed checks make the
                ' second close a no-op.
                If Not DBDataReader.IsClosed Then
                    DBDataReader.Close()
                End If
                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "ReadAuthorization(DataReader,List(of modAuthorization)", "", True, m_ILogError, ex)
                Return False
            Finally
                ' Because the reader is closed on every path, callers do not need to close it
                ' before they reuse the container.
                If Not DBDataReader Is Nothing Then
                    If Not DBDataReader.IsClosed Then
                        DBDataReader.Close()
                    End If
                End If
            End Try
        End Function

        ''' <summary>
        ''' Copies row values onto the caller's AuthorizationItem instead of creating new objects.
        ''' With several rows the last one wins, and with no rows the item keeps its previous
        ''' values. Names are not read, because the query used with it selects only T_Authorization
        ''' columns.
        ''' </summary>
        Private Function ReadAuthorization(ByRef DBDataReader As DbDataReader, ByRef AuthorizationItem As modAuthorization) As Boolean
            Try
                ' AuthorizationItem is written to directly, so it must already be an instance. If
                ' it is Nothing, the first assignment throws and the method returns False.
                Do While DBDataReader.Read

                    If DBDataReader.Item("T_Authorization_AuthorizationID") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationID = Nothing
                    Else
                        AuthorizationItem.AuthorizationID = CType(DBDataReader.Item("T_Authorization_AuthorizationID"), Guid)
                    End If
                    If DBDataReader.Item("T_Authorization_RecordID") Is System.DBNull.Value Then
                        AuthorizationItem.RecordID = Nothing
                    Else
                        AuthorizationItem.RecordID = CType(DBDataReader.Item("T_Authorization_RecordID"), Guid)
                    End If

                    If DBDataReader.Item("T_Authorization_UserGroupID") Is System.DBNull.Value Then
                        AuthorizationItem.UserGroupID = Nothing
                    Else
                        AuthorizationItem.UserGroupID = CType(DBDataReader.Item("T_Authorization_UserGroupID"), Guid)
                    End If
                    If DBDataReader.Item("T_Authorization_UserID") Is System.DBNull.Value Then
                        AuthorizationItem.UserID = Nothing
                    Else
                        AuthorizationItem.UserID = CType(DBDataReader.Item("T_Authorization_UserID"), Guid)
                    End If

                    If DBDataReader.Item("T_Authorization_Full") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationFull = False
                    Else
                        AuthorizationItem.AuthorizationFull = CType(DBDataReader.Item("T_Authorization_Full"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_New") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationNew = False
                    Else
                        AuthorizationItem.AuthorizationNew = CType(DBDataReader.Item("T_Authorization_New"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Edit") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationEdit = False
                    Else
                        AuthorizationItem.AuthorizationEdit = CType(DBDataReader.Item("T_Authorization_Edit"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Delete") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationDelete = False
                    Else
                        AuthorizationItem.AuthorizationDelete = CType(DBDataReader.Item("T_Authorization_Delete"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Read") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationRead = False
                    Else
                        AuthorizationItem.AuthorizationRead = CType(DBDataReader.Item("T_Authorization_Read"), Boolean)
                    End If
                    If DBDataReader.Item("T_Authorization_Authorization") Is System.DBNull.Value Then
                        AuthorizationItem.AuthorizationAuthorization = False
                    Else
                        AuthorizationItem.AuthorizationAuthorization = CType(DBDataReader.Item("T_Authorization_Authorization"), Boolean)
                    End If

                Loop

                ' Closing the reader here lets the caller's Finally find it already closed.
                If Not DBDataReader.IsClosed Then
                    DBDataReader.Close()
                End If
                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "ReadAuthorization(DataReader,modAuthorization)", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBDataReader Is Nothing Then
                    If Not DBDataReader.IsClosed Then
                        DBDataReader.Close()
                    End If
                End If
            End Try
        End Function

#End Region


        ''' <summary>
        ''' Finds links whose name or location contains sSearchText anywhere, ordered by location,
        ''' and appends them to LinkList. Only links joined to an existing T_KnowHow record are
        ''' returned. If no reader can be obtained, the method still returns True and LinkList is
        ''' unchanged.
        ''' </summary>
        Private Function IDBData_SearchLinks(ByVal sSearchText As String, ByRef LinkList As List(Of modLinks)) As Boolean Implements IDBData.SearchLinks
            Dim DBAdapterCommand As modDBComContainer = Nothing
            Try
                Dim newLink As modLinks

                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "SELECT T_KnowHow.T_KnowHow_RecordID, T_Link.T_Link_Location, T_Link.T_Link_Name, T_Link.T_Link_LinkID " & _
                                            "FROM T_KnowHow INNER JOIN T_Link ON T_KnowHow.T_KnowHow_RecordID = T_Link.T_Link_RecordID " & _
                                            "WHERE T_Link.T_Link_Name like @0 or T_Link.T_Link_Location like @1 Order by T_Link.T_Link_Location"

                ' The search text is wrapped in % on both sides to make a substring match. The
                ' same pattern is bound twice because the SQL refers to @0 and @1 separately. Any
                ' % or _ inside sSearchText keeps its LIKE meaning.
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", "%" & sSearchText & "%"))
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("1", "%" & sSearchText & "%"))

                ' LinkList must already exist, because rows are added to it without clearing it
                ' first.
                If GetDataReader(DBAdapterCommand) Then
                    Do While DBAdapterCommand.DataReader.Read
                        newLink = New modLinks
                        ' A NULL column leaves the matching modLinks property at its default
                        ' instead of throwing on the cast.
                        If Not DBAdapterCommand.DataReader.Item("T_Link_LinkID") Is System.DBNull.Value Then
                            newLink.LinkID = CType(DBAdapterCommand.DataReader.Item("T_Link_LinkID"), Guid)
                        End If

                        If Not DBAdapterCommand.DataReader.Item("T_KnowHow_RecordID") Is System.DBNull.Value Then
                            newLink.RecordID = CType(DBAdapterCommand.DataReader.Item("T_KnowHow_RecordID"), Guid)
                        End If
                        If Not DBAdapterCommand.DataReader.Item("T_Link_Location") Is System.DBNull.Value Then
                            newLink.Location = CType(DBAdapterCommand.DataReader.Item("T_Link_Location"), String)
                        End If
                        If Not DBAdapterCommand.DataReader.Item("T_Link_Name") Is System.DBNull.Value Then
                            newLink.LinkName = CType(DBAdapterCommand.DataReader.Item("T_Link_Name"), String)
                        End If
                        LinkList.Add(newLink)
                    Loop

                    If Not DBAdapterCommand.DataReader.IsClosed Then
                        DBAdapterCommand.DataReader.Close()
                    End If
                End If
                ' A search that matches nothing still returns True, and only exceptions produce
                ' False.
                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "SearchLinks", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBAdapterCommand Is Nothing Then
                    If Not DBAdapterCommand.DataReader Is Nothing Then
                        If Not DBAdapterCommand.DataReader.IsClosed Then
                            DBAdapterCommand.DataReader.Close()
                        End If

                    End If
                End If
            End Try
        End Function

        ''' <summary>
        ''' Sets the location of a single link by its ID. The result is True whenever the command
        ''' runs, even if no row has that ID, because the modified-row count is not checked.
        ''' </summary>
        Public Function UpdateLink(ByVal guidLinkID As System.Guid, ByVal sLocation As String) As Boolean Implements IDBData.UpdateLink
            Dim DBAdapterCommand As modDBComContainer = Nothing

            Try
                DBAdapterCommand = New modDBComContainer
                DBAdapterCommand.CommandText = "UPDATE T_Link " & _
                                            "SET T_Link_Location = @0 " & _
                                            "WHERE T_Link_LinkID = @1"
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", sLocation))
                DBAdapterCommand.ParameterValues.Add(New modDBParameter("1", guidLinkID))

                ' A failed command returns False without logging here. Only exceptions reach
                ' ErrorOccured.
                If ExecuteCommand(DBAdapterCommand) Then

                Else
                    Return False
                End If

                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "UpdateLink", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Clears the lock on each listed record by setting the lock date and user ID to NULL and
        ''' the lock user name to an empty string. It returns True only when the total number of
        ''' modified rows equals the number of IDs. For example, if three IDs are given and one
        ''' record no longer exists, two rows change and the result is False.
        ''' </summary>
        Public Function DislockRecordsWithGuid(ByRef guidRecordIDs As List(Of Guid)) As Boolean Implements IDBData.DislockRecordsWithGuid
            Dim DBAdapterCommand As modDBComContainer = Nothing
            Dim intAmountRec As Integer
            Dim intAmount As Integer
            Dim guidRecordID As Guid
            Try
                intAmountRec = 0
                intAmount = 0
                ' The records are updated one command at a time. A failed update adds nothing to
                ' the total and does not stop the loop, so the records updated before and after it
                ' stay unlocked.
                For Each guidRecordID In guidRecordIDs
                    DBAdapterCommand = New modDBComContainer
                    DBAdapterCommand.CommandText = "Update T_KnowHow Set " & _
                                                    " T_KnowHow_LockingDate = null, " & _
                                                    "T_KnowHow_LockingUserID = null, " & _
                                                    "T_KnowHow_LockingUserName = '' " & _
                                                    "Where T_KnowHow_RecordID = @0 "

                    DBAdapterCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))

                    ' NumberOfModifiedRowsReturnValue is read only after a successful execute.
                    ' With a duplicate ID, each repetition updates the same row again and counts
                    ' it again.
                    If ExecuteCommand(DBAdapterCommand) Then
                        intAmount = DBAdapterCommand.NumberOfModifiedRowsReturnValue
                        intAmountRec += intAmount
                    End If
                Next

                ' An empty list gives 0 = 0, so the method returns True without running any
                ' command.
                If intAmountRec = guidRecordIDs.Count Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "DislockRecords", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Releases the locks held by the given user by delegating to
        ''' DB_DislockAllRecordsWithCurrentUser, and adds exception logging around the call.
        ''' </summary>
        Public Function DislockAllRecordsWithCurrentUser(ByVal guidUserID As Guid) As Boolean Implements IDBData.DislockAllRecordsWithCurrentUser
            Try
                ' The delegate's Boolean result is passed on unchanged. An exception is logged and
                ' turned into False.
                If DB_DislockAllRecordsWithCurrentUser(guidUserID) Then

                Else
                    Return False
                End If
                Return True
            Catch ex As Exception
                ErrorOccured("clsDBBaseImpl", "DislockAllRecordsWithCurrentUser", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


#End Region


    End Class

End Namespace
