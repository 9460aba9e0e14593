' Part of the shared database base class. It searches the MSIDXS index catalog for files that
' match the search words, maps the found file names back to know-how records through their link
' rows, and fills tree nodes with the records under a category. SearchInLinkFile collects
' lowercased paths into a caller's list. GetRecordItemsWhereLinkInIndexService then turns one
' slice of such a list into record items, skipping records it has already added. FillNodes loads
' one level through ReadAndFill. FillNodesUnderCategory keeps filling the next node that
' SearchNextNode finds, until there is none or m_bAbortFunction is set. Every database read goes
' through GetDataReader, which must return True before DataReader is read.
Imports System.Data.Common
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Model.DB
Imports ch.daltador.utils

Namespace DB.Common

    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData, IDBSystem

#Region "Members"

        ''' <summary>
        ''' Set by SearchNextNode and read straight afterwards by FillNodesUnderCategory to choose
        ''' the next category to fill; Nothing means there is no node left.
        ''' </summary>
        Private m_nodeNextNode As modTreeNode

        ''' <summary>
        ''' Backing list for the ListOfFoundFiles property; the property hands out and takes this
        ''' same list reference.
        ''' </summary>
        Private m_ListOfFoundFiles As Generic.List(Of String)

#End Region

#Region "Private"

        ''' <summary>
        ''' Loads the undeleted records that have a type 1 link whose location ends with the file
        ''' name of one of the entries ListOfFoundFiles(iFrom) to ListOfFoundFiles(iTo), inclusive.
        ''' New items are appended to ListOfKnowHowItem. ListOfAlreadyAddedItems holds the record
        ''' IDs already taken, so a caller that passes the same list across several slices gets each
        ''' record only once. Returns False if the reader cannot be opened, a row fails to read, or
        ''' an exception occurs.
        ''' </summary>
        Private Function GetRecordItemsWhereLinkInIndexService(ByVal iFrom As Integer, ByVal iTo As Integer, ByRef ListOfFoundFiles As Generic.List(Of String), ByRef ListOfKnowHowItem As Generic.List(Of modKnowHowItem), ByRef ListOfAlreadyAddedItems As Generic.List(Of Guid)) As Boolean
            Dim DBComContainer As modDBComContainer = Nothing

            Try

                Dim LinkTextCritaria As String = ""

                Dim bFirst As Boolean = True

                ' Requires iTo >= iFrom; the first term opens the parenthesis that the line after
                ' the loop closes. For iFrom=2 and iTo=4 the loop runs n=0..2 and reads entries 2,
                ' 3 and 4.
                For n As Integer = 0 To iTo - iFrom

                    If n = 0 Then
                        ' Only the file name part is matched, with a leading % wildcard, so
                        ' "c:\docs\a.doc" matches any link location ending in "a.doc". Single
                        ' quotes are doubled for the SQL literal, so O'Neil.doc becomes
                        ' O''Neil.doc.
                        LinkTextCritaria = LinkTextCritaria & " and ( (T_Link.T_Link_Location like '%" & Replace(IO.Path.GetFileName(ListOfFoundFiles.Item(iFrom + n)), "'", "''") & "' ) "
                    Else
                        LinkTextCritaria = LinkTextCritaria & " or (T_Link.T_Link_Location like '%" & Replace(IO.Path.GetFileName(ListOfFoundFiles.Item(iFrom + n)), "'", "''") & "') "
                    End If

                Next

                ' The result looks like " and ( (… like '%a.doc' ) or (… like '%b.doc') ) ", which
                ' adds one grouped OR condition to the fixed WHERE clause.
                LinkTextCritaria = LinkTextCritaria & " ) "


                ' System administrators query the join without any authorization filter. Everyone
                ' else goes through the T_Authorization subquery below.
                If LogedInUser.IsSystemAdministrator Then

                    DBComContainer = New modDBComContainer()
                    DBComContainer.CommandText = "SELECT T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_DiversJustText, T_KnowHow_FullPath, T_KnowHow_UserName, T_KnowHow_InsertDate, T_KnowHow_ModByUserName, T_KnowHow_ModDate, T_KnowHow_RecordType, T_KnowHow_CategoryID, T_KnowHow_Order, T_KnowHow_RecordIsDeleted, T_Link.T_Link_Location, T_Link.T_Link_TypeID FROM T_KnowHow INNER JOIN T_Link ON T_KnowHow.T_KnowHow_RecordID = T_Link.T_Link_RecordID Where T_KnowHow_RecordIsDeleted = 0 and T_Link.T_Link_TypeID = 1 " & LinkTextCritaria
                    ' The count query repeats the same joins and criteria, so the result count and
                    ' the rows stay consistent.
                    DBComContainer.NumberOfResultsCommandText = "SELECT Count(*) FROM T_KnowHow INNER JOIN T_Link ON T_KnowHow.T_KnowHow_RecordID = T_Link.T_Link_RecordID Where T_KnowHow_RecordIsDeleted = 0 and T_Link.T_Link_TypeID = 1 " & LinkTextCritaria

                Else

                    Dim SqlStringAuthorizationFilter As String = ""

                    Dim SqlStringOptionalUserGroups As String = ""

                    DBComContainer = New modDBComContainer()
                    ' Parameter @0 is the user ID. Groups take @1 to @n. For a user in two groups
                    ' the filter reads "UserID = @0 OR UserGroupID = @1 OR UserGroupID = @2".
                    DBComContainer.ParameterValues.Add(New modDBParameter("0", LogedInUser.TS_User_UserID))

                    For n As Integer = 0 To LogedInUser.UserGroups.Count - 1
                        DBComContainer.ParameterValues.Add(New modDBParameter((n + 1).ToString, LogedInUser.UserGroups.Item(n).UserGroupID))
                        SqlStringOptionalUserGroups = SqlStringOptionalUserGroups & " OR T_Authorization.T_Authorization_UserGroupID = @" & (n + 1).ToString & " "
                    Next

                    ' A record qualifies when at least one authorization row with read not equal
                    ' to 0 names the user or one of the user's groups.
                    SqlStringAuthorizationFilter = " Where  T_Authorization.T_Authorization_Read <> 0 " & _
                                                                    "AND " & _
                                                                        " (" & _
                                                                            "    T_Authorization.T_Authorization_UserID = @0" & "    " & SqlStringOptionalUserGroups & "  " & _
                                                                        ") "

                    ' The inner subquery groups by record ID, so a record with several matching
                    ' authorization rows yields one RID. The outer join to T_Link can still return
                    ' one row per matching link.
                    DBComContainer.CommandText = "Select * " & _
                        "From (" & _
                            "Select T_KnowHow_RecordID as LID, T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_DiversJustText, T_KnowHow_FullPath, T_KnowHow_UserName, T_KnowHow_InsertDate, T_KnowHow_ModByUserName, T_KnowHow_ModDate, T_KnowHow_RecordType, T_KnowHow_CategoryID, T_KnowHow_Order, T_KnowHow_RecordIsDeleted " & _
                            "From T_KnowHow " & _
                            "inner join ( " & _
                            "  SELECT T_KnowHow.T_KnowHow_RecordID as RID " & _
                            "  FROM T_KnowHow LEFT JOIN T_Authorization ON " & _
                            "  T_KnowHow.T_KnowHow_RecordID = T_Authorization.T_Authorization_RecordID " & _
                            "  " & SqlStringAuthorizationFilter & " " & _
                            "  group by T_KnowHow.T_KnowHow_RecordID " & _
                            ") as RecordIDFilter on T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID " & _
                        ") As LinkIDFilter " & _
                        "INNER JOIN T_Link ON LinkIDFilter.LID = T_Link.T_Link_RecordID Where T_KnowHow_RecordIsDeleted = 0 and T_Link.T_Link_TypeID = 1 " & LinkTextCritaria

                    DBComContainer.NumberOfResultsCommandText = "Select count(*) " & _
                        "From (" & _
                            "Select T_KnowHow_RecordID as LID, T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_DiversJustText, T_KnowHow_FullPath, T_KnowHow_UserName, T_KnowHow_InsertDate, T_KnowHow_ModByUserName, T_KnowHow_ModDate, T_KnowHow_RecordType, T_KnowHow_CategoryID, T_KnowHow_Order, T_KnowHow_RecordIsDeleted " & _
                            "From T_KnowHow " & _
                            "inner join ( " & _
                            "  SELECT T_KnowHow.T_KnowHow_RecordID as RID " & _
                            "  FROM T_KnowHow LEFT JOIN T_Authorization ON " & _
                            "  T_KnowHow.T_KnowHow_RecordID = T_Authorization.T_Authorization_RecordID " & _
                            "  " & SqlStringAuthorizationFilter & " " & _
                            "  group by T_KnowHow.T_KnowHow_RecordID " & _
                            ") as RecordIDFilter on T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID " & _
                        ") As LinkIDFilter " & _
                        "INNER JOIN T_Link ON LinkIDFilter.LID = T_Link.T_Link_RecordID Where T_KnowHow_RecordIsDeleted = 0 and T_Link.T_Link_TypeID = 1 " & LinkTextCritaria

                End If

                If Not GetDataReader(DBComContainer) Then
                    Return False
                End If

                Do Until Not DBComContainer.DataReader.Read

                    Dim KnowHowItem As New modKnowHowItem
                    If Not ReadKnowHowItem_SearchResults(DBComContainer.DataReader, KnowHowItem) Then
                        Return False
                    End If

                    ' One record can come back once per matching link; the ID check keeps only its
                    ' first row.
                    If Not ListOfAlreadyAddedItems.Contains(KnowHowItem.RecordID) Then
                        ListOfAlreadyAddedItems.Add(KnowHowItem.RecordID)
                        ListOfKnowHowItem.Add(KnowHowItem)
                    End If

                Loop

                ' A successful run clears the shared abort flag, so a later loop that polls it
                ' does not stop at once.
                m_bAbortFunction = False

                Return True

            Catch ex As System.Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecordItemsWhereLinkInIndexService", "", True, m_ILogError, ex)
                Return False
            Finally
                ' The reader is closed here on every path, including the early False returns
                ' inside the loop.
                If Not DBComContainer Is Nothing Then
                    If Not DBComContainer.DataReader Is Nothing Then
                        If Not DBComContainer.DataReader.IsClosed Then
                            DBComContainer.DataReader.Close()
                        End If
                    End If
                End If
            End Try

        End Function

        ''' <summary>
        ''' Runs a CONTAINS query against the catalog named by sIndexService and appends each
        ''' distinct lowercased Path to sListOfFoundFiles. The list is not cleared, so repeated
        ''' calls add to the results already there. An empty search text returns False before any
        ''' connection is opened.
        ''' </summary>
        Public Function SearchInLinkFile(ByVal sIndexService As String, ByVal KnowHowSearchForItem As modKnowHowSearchForItem, ByRef sListOfFoundFiles As Generic.List(Of String)) As Boolean Implements IDBData.SearchInLinkFile

            Dim SqlString As String = String.Empty

            Dim OleDbConnString As String = "Provider=MSIDXS;"

            Dim bReturnValue As Boolean = False

            Dim OleDbDataReader As OleDb.OleDbDataReader = Nothing

            Dim oleDbConn As OleDb.OleDbConnection = Nothing

            Try

                Dim ListOfKnowHowSearchItem As New Generic.List(Of modKnowHowSearchItem)

                If KnowHowSearchForItem.SearchText.Length = 0 Then
                    Return False
                End If

                oleDbConn = New OleDb.OleDbConnection(OleDbConnString)
                oleDbConn.Open()

                ' The catalog name goes straight into the FROM clause as "catalog..SCOPE()", which
                ' covers the whole catalog.
                SqlString = "Select Rank, Characterization, Path,Filename,size " & _
                            "FROM " & sIndexService & "..SCOPE()" & " WHERE "

                ' Words are split on single spaces. Two spaces in a row give an empty word, which
                ' becomes a "**" term.
                Dim arrSearchForString() As String = KnowHowSearchForItem.SearchText.Split(CChar(" "))

                Dim sContainsSearchText As String = "'"
                For n As Integer = 0 To arrSearchForString.GetUpperBound(0)
                    ' Double quotes are removed because each word is wrapped in double quotes
                    ' below. Single quotes are doubled because the whole CONTAINS text sits in a
                    ' single-quoted literal.
                    Dim sSearchWord As String = arrSearchForString(n).Replace("""", "").Replace("'", "''")
                    ' AttachWordsWith = 0 joins the words with "and"; any other value joins them
                    ' with "or". For "foo bar" with 0 the text becomes '"*foo*" and "*bar*"'.
                    If KnowHowSearchForItem.AttachWordsWith = 0 Then
                        sContainsSearchText = sContainsSearchText & """*" & sSearchWord & "*"" and "
                    Else
                        sContainsSearchText = sContainsSearchText & """*" & sSearchWord & "*"" or "
                    End If
                Next

                If KnowHowSearchForItem.AttachWordsWith = 0 Then
                    ' Removes the trailing " and " (5 characters) or " or " (4 characters) that
                    ' the loop left after the last word.
                    sContainsSearchText = sContainsSearchText.Remove(sContainsSearchText.Length - 5, 5)
                Else
                    sContainsSearchText = sContainsSearchText.Remove(sContainsSearchText.Length - 4, 4)
                End If
                sContainsSearchText = sContainsSearchText & "'"

                SqlString = SqlString & " CONTAINS (" & sContainsSearchText & ") ORDER BY Rank DESC"

                Dim dbCommand As New OleDb.OleDbCommand(SqlString, oleDbConn)

                OleDbDataReader = dbCommand.ExecuteReader()
                Do While OleDbDataReader.Read

                    ' Paths are stored lowercased, so "C:\A.doc" and "c:\a.doc" count as one entry
                    ' in the list.
                    If OleDbDataReader.Item("Path") <> Nothing Then
                        If Not sListOfFoundFiles.Contains(LCase(OleDbDataReader.Item("Path"))) Then
                            sListOfFoundFiles.Add(LCase(OleDbDataReader.Item("Path")))
                        End If
                    End If

                Loop

                If Not OleDbDataReader.IsClosed Then
                    OleDbDataReader.Close()
                End If

                Return True

            Catch OleEx As OleDb.OleDbException

                ' Every OLE DB failure returns False. The first code is dropped without logging.
                ' The next two are logged with language texts 9 and 10, and all other codes are
                ' logged with the catalog name and the message.
                Select Case OleEx.ErrorCode

                    Case -2147215867

                    Case -2147215331

                        clsLogError.ErrorOccured("clsDBBaseImpl", "SearchInLinkFile", m_ILanguages.GetLanguageText("clsDBBaseImpl", 9) & " - " & sIndexService & " - " & OleEx.Message, False, m_ILogError, OleEx)

                    Case -2147024894
                        clsLogError.ErrorOccured("clsDBBaseImpl", "SearchInLinkFile", m_ILanguages.GetLanguageText("clsDBBaseImpl", 10) & " - " & sIndexService & " - " & OleEx.Message, False, m_ILogError, OleEx)

                    Case Else
                        clsLogError.ErrorOccured("clsDBBaseImpl", "SearchInLinkFile", sIndexService & " - " & OleEx.Message, False, m_ILogError, OleEx)

                End Select

                Return False

            Catch ex As System.Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "SearchInLinkFile", "", True, m_ILogError, ex)
                Return False

            Finally

                ' The connection is released here on every path, including the early return for an
                ' empty search text, where it was never created.
                If Not oleDbConn Is Nothing Then
                    oleDbConn.Close()
                    oleDbConn.Dispose()
                End If

                If Not OleDbDataReader Is Nothing Then

                    If Not OleDbDataReader.IsClosed Then
                        OleDbDataReader.Close()
                    End If

                End If

            End Try

        End Function

        ''' <summary>
        ''' Appends the ID and type of every T_KnowHow row whose category is guidCategoryID to
        ''' IDListUnderCategory. Neither deletion nor authorization is filtered here. If the reader
        ''' cannot be obtained, the list stays untouched and the method still returns True; only an
        ''' exception returns False.
        ''' </summary>
        Private Function GetIDsUnderCategory(ByVal guidCategoryID As Guid, ByRef IDListUnderCategory As Generic.List(Of modItemUnderCategory)) As Boolean

            Dim DBComContainer As modDBComContainer = Nothing

            Try

                DBComContainer = New modDBComContainer()
                DBComContainer.CommandText = "SELECT T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_RecordType FROM T_KnowHow Where T_KnowHow_CategoryID = @0 "
                DBComContainer.ParameterValues.Add(New modDBParameter("0", guidCategoryID))

                If GetDataReader(DBComContainer) Then

                    Do Until Not DBComContainer.DataReader.Read

                        Dim ItemUnderCategory As New modItemUnderCategory

                        If DBComContainer.DataReader.Item("T_KnowHow_RecordID") IsNot Nothing Then
                            ItemUnderCategory.RecordID = DBComContainer.DataReader.Item("T_KnowHow_RecordID")
                        End If

                        If DBComContainer.DataReader.Item("T_KnowHow_RecordType") IsNot Nothing Then
                            ItemUnderCategory.RecordType = DBComContainer.DataReader.Item("T_KnowHow_RecordType")
                        End If

                        IDListUnderCategory.Add(ItemUnderCategory)

                    Loop

                    If Not DBComContainer.DataReader.IsClosed Then
                        DBComContainer.DataReader.Close()
                    End If

                End If

                Return True

            Catch ex As System.Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetIDsUnderCategory", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBComContainer Is Nothing Then
                    If Not DBComContainer.DataReader Is Nothing Then
                        If Not DBComContainer.DataReader.IsClosed Then
                            DBComContainer.DataReader.Close()
                        End If
                    End If
                End If
            End Try

        End Function

        ''' <summary>
        ''' Returns True only when the item's RecordID equals m_guidDummyRecordID. An exception is
        ''' logged and returns False.
        ''' </summary>
        Private Function FindInList(ByVal ItemUnderCategory As modItemUnderCategory) As Boolean

            Try

                If ItemUnderCategory.RecordID = m_guidDummyRecordID Then
                    Return True
                End If

                Return False

            Catch ex As System.Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "FindInList", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function

#End Region

#Region "Properties"

        Public Property ListOfFoundFiles() As Generic.List(Of String) Implements IDBData.ListOfFoundFiles
            Get
                Return m_ListOfFoundFiles
            End Get
            Set(ByVal value As Generic.List(Of String))
                m_ListOfFoundFiles = value
            End Set
        End Property

#End Region

#Region "Public"

        Public Function FillNodes(ByRef CategoryNode As modTreeNode, ByRef TreeView As TreeView, ByVal bFillOnlyCategories As Boolean) As Boolean Implements IDBData.FillNodes

            Dim DBComContainerForCategories As modDBComContainer = New modDBComContainer
            Dim DBComContainerForKnowHowRecords As modDBComContainer = New modDBComContainer
            Dim DBComContainerForRecyclerBin As modDBComContainer = New modDBComContainer

            Try

                ' delete all Nodes
                CategoryNode.Nodes.Clear()

                ' for categories
                DBComContainerForCategories.CommandText = GetSqlString_RecordsWithCategoryID(bFillOnlyCategories)
                ' The parameter count has to match the placeholders in the SQL text chosen above.
                DBComContainerForCategories.ParameterValues.Add(New modDBParameter("0", CategoryNode.RecordID))
                DBComContainerForCategories.ParameterValues.Add(New modDBParameter("1", False))
                If bFillOnlyCategories Then
                    DBComContainerForCategories.ParameterValues.Add(New modDBParameter("2", "c"))
                End If
                If GetDataReader(DBComContainerForCategories) Then
                    If Not ReadAndFill(CategoryNode, TreeView, DBComContainerForCategories.DataReader) Then
                        Return False
                    End If
                Else
                    Return False
                End If


                ' for knowhow records where there category id is not in T_KnowHow Table
                If CategoryNode.RecordType = "d" Then
                    DBComContainerForKnowHowRecords.CommandText = GetSqlString_RecordsWhichCategoryNotExists(bFillOnlyCategories)
                    If GetDataReader(DBComContainerForKnowHowRecords) Then
                        If Not ReadAndFill(CategoryNode, TreeView, DBComContainerForKnowHowRecords.DataReader) Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If

                If CategoryNode.RecordType = "d" Then
                    DBComContainerForRecyclerBin.CommandText = GetSqlString_RecordsWhichCategoryInRecyledBin(bFillOnlyCategories)
                    If GetDataReader(DBComContainerForRecyclerBin) Then
                        If Not ReadAndFill(CategoryNode, TreeView, DBComContainerForRecyclerBin.DataReader) Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If

                Return True

            Catch ex As System.Exception

                ' There is no Finally block; ReadAndFill closes its reader on success and on its
                ' own exceptions. These checks close whatever was left open when an exception
                ' reached this point.
                If DBComContainerForCategories.DataReader IsNot Nothing AndAlso Not DBComContainerForCategories.DataReader.IsClosed Then
                    DBComContainerForCategories.DataReader.Close()
                End If

                If DBComContainerForKnowHowRecords.DataReader IsNot Nothing AndAlso Not DBComContainerForKnowHowRecords.DataReader.IsClosed Then
                    DBComContainerForKnowHowRecords.DataReader.Close()
                End If

                If DBComContainerForRecyclerBin.DataReader IsNot Nothing AndAlso Not DBComContainerForRecyclerBin.DataReader.IsClosed Then
                    DBComContainerForRecyclerBin.DataReader.Close()
                End If

                m_bAbortFunction = False
                clsLogError.ErrorOccured("clsDBBaseImpl", "FillNodes", "", True, m_ILogError, ex)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' Reads every row into a new tree node with its ID, type, deleted flag, title and icons,
        ''' and adds it under CategoryNode when the user may read it. Nodes of type "d" and "r" are
        ''' added whatever the authorization. The reader is closed before returning, on success and
        ''' on error alike.
        ''' </summary>
        Private Function ReadAndFill(ByRef CategoryNode As modTreeNode, ByRef TreeView As TreeView, ByRef DBDataReader As DbDataReader) As Boolean

            Try

                While DBDataReader.Read
                    Dim KnowHowTreeNode As modTreeNode = New modTreeNode
                    If Not DBDataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then
                        KnowHowTreeNode.RecordID = DBDataReader.Item("T_KnowHow_RecordID")
                    End If
                    If Not DBDataReader.Item("T_KnowHow_RecordType") Is DBNull.Value Then
                        KnowHowTreeNode.RecordType = DBDataReader.Item("T_KnowHow_RecordType")
                    End If
                    If Not DBDataReader.Item("T_KnowHow_RecordIsDeleted") Is DBNull.Value Then
                        KnowHowTreeNode.RecordIsDeleted = DBDataReader.Item("T_KnowHow_RecordIsDeleted")
                    End If

                    If Not DBDataReader.Item("T_KnowHow_Title") Is DBNull.Value Then
                        KnowHowTreeNode.Text = DBDataReader.Item("T_KnowHow_Title")
                    End If

                    ' Image indices per type: "c" uses 2, and 3 when selected; "k" uses 4; "t"
                    ' uses 5; "l" uses 6. Any other type keeps the node's default indices.
                    Select Case KnowHowTreeNode.RecordType
                        Case "c"
                            KnowHowTreeNode.ImageIndex = 2
                            KnowHowTreeNode.SelectedImageIndex = 3
                        Case "k"
                            KnowHowTreeNode.ImageIndex = 4
                            KnowHowTreeNode.SelectedImageIndex = 4
                        Case "l"
                            KnowHowTreeNode.ImageIndex = 6
                            KnowHowTreeNode.SelectedImageIndex = 6
                        Case "t"
                            KnowHowTreeNode.ImageIndex = 5
                            KnowHowTreeNode.SelectedImageIndex = 5
                    End Select

                    Dim AuthorizationItem As New modAuthorization
                    ' When GetMaxAuthorization fails, the record is treated as unreadable, so it
                    ' is hidden unless its type is "d" or "r".
                    If Not GetMaxAuthorization(KnowHowTreeNode.RecordID, AuthorizationItem) Then
                        AuthorizationItem.AuthorizationRead = False
                    End If

                    ' Gelöschte Elemente anzeigen.
                    If AuthorizationItem.AuthorizationRead Or KnowHowTreeNode.RecordType = "d" Or KnowHowTreeNode.RecordType = "r" Then

                        ' A row with a null record ID is never added, even if it passed the
                        ' authorization check.
                        If Not DBDataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then

                            CategoryNode.Nodes.Add(KnowHowTreeNode)

                            If KnowHowTreeNode.RecordType = "c" Then

                                ' A category that has sub-records gets one placeholder child of
                                ' type "z" titled "Temp" with a fresh GUID. This gives the
                                ' category a child, so it can be expanded before its own records
                                ' are read.
                                If DB_CheckIfSubnodesUnderNode(KnowHowTreeNode.RecordID) Then
                                    Dim DummyTreeNode As modTreeNode = New modTreeNode()
                                    DummyTreeNode.RecordID = Guid.NewGuid
                                    DummyTreeNode.Text = "Temp"
                                    DummyTreeNode.RecordType = "z"
                                    KnowHowTreeNode.Nodes.Add(DummyTreeNode)
                                End If

                            End If

                        End If

                    End If

                End While

                DBDataReader.Close()

                Return True

            Catch ex As System.Exception

                If Not DBDataReader.IsClosed Then
                    DBDataReader.Close()
                End If

                ' The log names this method "Read".
                clsLogError.ErrorOccured("clsDBBaseImpl", "Read", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Fills CategoryNode the same way as ReadAndFill, but without placeholders. It then marks
        ''' the node filled, asks SearchNextNode for the next node in the whole tree and calls
        ''' itself for that node. The recursion ends when no node is left or m_bAbortFunction is
        ''' set, and its depth grows by one for each category it fills. The optional progress bar
        ''' advances by one per row.
        ''' </summary>
        Private Function FillNodesUnderCategory(ByRef CategoryNode As modTreeNode, ByRef TreeView As TreeView, Optional ByRef progressbar As ProgressBar = Nothing) As Boolean

            Dim DBComContainer As modDBComContainer = Nothing

            Try

                ' für Kat
                DBComContainer = New modDBComContainer()
                ' Passing False selects the SQL for all record types, so only @0 and @1 are
                ' supplied.
                DBComContainer.CommandText = GetSqlString_RecordsWithCategoryID(False)
                DBComContainer.ParameterValues.Add(New modDBParameter("0", CategoryNode.RecordID))
                DBComContainer.ParameterValues.Add(New modDBParameter("1", False))
                If GetDataReader(DBComContainer) Then

                    Do Until Not DBComContainer.DataReader.Read

                        Dim KnowHowTreeNode As modTreeNode = New modTreeNode
                        If Not DBComContainer.DataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then
                            KnowHowTreeNode.RecordID = DBComContainer.DataReader.Item("T_KnowHow_RecordID")
                        End If
                        If Not DBComContainer.DataReader.Item("T_KnowHow_RecordType") Is DBNull.Value Then
                            KnowHowTreeNode.RecordType = DBComContainer.DataReader.Item("T_KnowHow_RecordType")
                        End If
                        If Not DBComContainer.DataReader.Item("T_KnowHow_RecordIsDeleted") Is DBNull.Value Then
                            KnowHowTreeNode.RecordIsDeleted = DBComContainer.DataReader.Item("T_KnowHow_RecordIsDeleted")
                        End If

                        If Not DBComContainer.DataReader.Item("T_KnowHow_Title") Is DBNull.Value Then
                            KnowHowTreeNode.Text = DBComContainer.DataReader.Item("T_KnowHow_Title")
                        End If

                        Select Case KnowHowTreeNode.RecordType
                            Case "c"
                                KnowHowTreeNode.ImageIndex = 2
                                KnowHowTreeNode.SelectedImageIndex = 3
                            Case "k"
                                KnowHowTreeNode.ImageIndex = 4
                                KnowHowTreeNode.SelectedImageIndex = 4
                            Case "l"
                                KnowHowTreeNode.ImageIndex = 6
                                KnowHowTreeNode.SelectedImageIndex = 6
                            Case "t"
                                KnowHowTreeNode.ImageIndex = 5
                                KnowHowTreeNode.SelectedImageIndex = 5
                        End Select

                        Dim AuthorizationItem As New modAuthorization
                        If Not GetMaxAuthorization(KnowHowTreeNode.RecordID, AuthorizationItem) Then
                            AuthorizationItem.AuthorizationRead = False
                        End If

                        ' Gelöschte Elemente anzeigen.
                        If AuthorizationItem.AuthorizationRead Or KnowHowTreeNode.RecordType = "d" Or KnowHowTreeNode.RecordType = "r" Then

                            If Not DBComContainer.DataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then
                                CategoryNode.Nodes.Add(KnowHowTreeNode)
                            End If

                        End If

                        If Not progressbar Is Nothing Then
                            ' Raises the maximum before the step, so Value never passes it. With
                            ' Value 10 and Maximum 10, Maximum becomes 11 and then Value becomes
                            ' 11.
                            If progressbar.Maximum <= progressbar.Value + 1 Then
                                progressbar.Maximum = progressbar.Value + 1
                            End If
                            progressbar.Value = progressbar.Value + 1
                        End If
                        ' Lets the UI process pending events between rows; this is how
                        ' m_bAbortFunction can be set while the loop runs.
                        Application.DoEvents()

                        If m_bAbortFunction Then
                            Exit Do
                        End If

                    Loop

                    If Not DBComContainer.DataReader.IsClosed Then
                        DBComContainer.DataReader.Close()
                    End If

                    ' The node is marked filled even after an abort, so it holds the rows read up
                    ' to that point.
                    CategoryNode.SubNodesFilled = True

                    If Not m_bAbortFunction Then

                        ' Cleared first, so a node left over from an earlier search is never
                        ' filled again by mistake.
                        m_nodeNextNode = Nothing

                        SearchNextNode(TreeView.Nodes)

                        If m_nodeNextNode Is Nothing Then
                            Return True
                        Else
                            If Not FillNodesUnderCategory(m_nodeNextNode, TreeView, progressbar) Then
                                Return False
                            End If
                            Return True

                        End If

                    Else

                        ' The abort path returns True and leaves m_bAbortFunction set, so the
                        ' caller still sees the abort.
                        Return True

                    End If

                Else
                    Return False
                End If

            Catch ex As System.Exception
                ' An exception clears the abort flag so the next fill is not stopped at once; the
                ' Finally block then closes the reader.
                m_bAbortFunction = False
                clsLogError.ErrorOccured("clsDBBaseImpl", "FillNodesUnderCategory", "", True, m_ILogError, ex)
                Return False
            Finally
                If Not DBComContainer Is Nothing Then
                    If Not DBComContainer.DataReader Is Nothing Then
                        If Not DBComContainer.DataReader.IsClosed Then
                            DBComContainer.DataReader.Close()
                        End If
                    End If
                End If
            End Try

        End Function

#End Region

    End Class

End Namespace
