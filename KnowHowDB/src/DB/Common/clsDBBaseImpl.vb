' Copies dragged knowledge records under a destination record, and fills a WinForms ListView with
' search results from T_KnowHow. FillListView builds a WHERE clause with CreateSearchCriteria and
' can expand a category into its whole subtree of IDs in liItems, using m_iRecursiveListCounter as
' a moving index. It then reads the rows through GetDataReader, keeps only rows inside that
' subtree using m_guidDummyRecordID, and adds list items. If the user has link search enabled,
' SearchInLinks then asks the configured index services for matching files into ListOfFoundFiles,
' loads records in batches of ten and appends those whose link locations match, tinted light blue.
' Both loops call Application.DoEvents after each row and stop when m_bAbortFunction is set;
' FillListView clears that flag on its successful path.
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Divers
Imports KnowHowDB.Model.DB

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
	Implements IDBData
	Implements IDBSystem

    ''' <summary>
    ''' Supplies the localized type captions, keys 16, 17 and 18 of "clsMain", shown for record
    ''' types c, k and t.
    ''' </summary>
    Private m_ILanguages As ILanguages
	''' <summary>
	''' Handed to clsLogError.ErrorOccured in every Catch block of this class.
	''' </summary>
	Private m_ILogError As ILogError
    ''' <summary>
    ''' Abort request polled right after Application.DoEvents, which lets queued UI events run while
    ''' a loop is in progress. FillListView resets it to False only when it reaches its final Return
    ''' True.
    ''' </summary>
    Private m_bAbortFunction As Boolean
	''' <summary>
	''' Holds the current row's record ID just before liItems.Exists(AddressOf Me.FindInList). A
	''' Predicate delegate receives only the list element, so any value it compares against has to
	''' come from shared state such as this field.
	''' </summary>
	Private m_guidDummyRecordID As Guid
    ''' <summary>
    ''' Index into liItems while the category subtree is expanded breadth-first; FillListView sets
    ''' it to 0 before each expansion.
    ''' </summary>
    Private m_iRecursiveListCounter As Integer


    ''' <summary>
    ''' For each dragged item it loads the source with GetRecord, inserts a new T_KnowHow row with a
    ''' fresh GUID under guidDestinationRecordID, then copies the item's links and authorizations to
    ''' the new ID. It returns False at the first item whose read or insert fails, and items copied
    ''' before that stay in the database. Results of AddLink and AddAuthorization don't change the
    ''' return value.
    ''' </summary>
    Private Function CopyRecords(ByRef DragKnowHowItemList As List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid) As Boolean Implements IDBData.CopyRecords
        Dim cmdCommand As modDBComContainer = Nothing
        Dim knowHowItem As modKnowHowItem = Nothing
        Dim guidNewRecordID As Guid = Nothing

        Try

            ' These start values are replaced for every dragged item inside the loop.
            knowHowItem = Nothing
            guidNewRecordID = New Guid()

            For Each knowHowDragItem As modDragKnowHowItem In DragKnowHowItemList

                ' A fresh item and a fresh GUID per iteration keep one copy's data and key from
                ' leaking into the next.
                knowHowItem = New modKnowHowItem()
                guidNewRecordID = Guid.NewGuid()

                cmdCommand = New modDBComContainer()

                If GetRecord(knowHowDragItem.RecordID, True, False, knowHowItem) = True Then

                    ' The statements differ only in the timestamp function: Access takes NOW(),
                    ' while SQL Server gets the ODBC escape { fn NOW() }.
                    Select Case DBInformation.DBType
                        Case clsMain.DBTypes.ACCESS
                            ' The statement lists 19 columns but has 17 placeholders, because
                            ' InsertDate and ModDate are set to server time; so @11 and @12 land
                            ' in ModByUserID and ModByUserName, and @13 to @16 in the last four
                            ' columns.
                            cmdCommand.CommandText = "INSERT INTO T_KnowHow (T_KnowHow_RecordID, T_KnowHow_CategoryID, T_KnowHow_RecordType, T_KnowHow_FullPath, T_KnowHow_Title, " & _
                                                        "T_KnowHow_Divers, T_KnowHow_DiversJustText, " & _
                                                        "T_KnowHow_UserID, T_KnowHow_UserName, " & _
                                                        "T_KnowHow_RecordPassword, T_KnowHow_SpecialText, " & _
                                                        "T_KnowHow_InsertDate, T_KnowHow_ModByUserID, " & _
                                                        "T_KnowHow_ModByUserName, T_KnowHow_ModDate, " & _
                                                        "T_KnowHow_RecordIsDeleted, T_KnowHow_Inherited, T_KnowHow_Order, T_KnowHow_ViewPercentage) VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, @10, NOW(), @11, @12, NOW(), @13, @14, @15, @16)"
                        Case clsMain.DBTypes.SQLSERVER
                            cmdCommand.CommandText = "INSERT INTO T_KnowHow (T_KnowHow_RecordID, T_KnowHow_CategoryID, T_KnowHow_RecordType, T_KnowHow_FullPath, T_KnowHow_Title, " & _
                                                        "T_KnowHow_Divers, T_KnowHow_DiversJustText, " & _
                                                        "T_KnowHow_UserID, T_KnowHow_UserName, " & _
                                                        "T_KnowHow_RecordPassword, T_KnowHow_SpecialText, " & _
                                                        "T_KnowHow_InsertDate, T_KnowHow_ModByUserID, " & _
                                                        "T_KnowHow_ModByUserName, T_KnowHow_ModDate, " & _
                                                        "T_KnowHow_RecordIsDeleted, T_KnowHow_Inherited, T_KnowHow_Order, T_KnowHow_ViewPercentage) VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, @10, { fn NOW() }, @11, @12, { fn NOW() }, @13, @14, @15, @16)"
                    End Select

                    ' Parameters are added in the same order as the @n placeholders, and each name
                    ' is the placeholder's number without the @ sign.
                    cmdCommand.ParameterValues.Add(New modDBParameter("0", guidNewRecordID))
                    ' The drop target becomes the copy's CategoryID, so the copy sits under the
                    ' record it was dropped on.
                    cmdCommand.ParameterValues.Add(New modDBParameter("1", guidDestinationRecordID))
                    cmdCommand.ParameterValues.Add(New modDBParameter("2", knowHowItem.RecordType))
                    cmdCommand.ParameterValues.Add(New modDBParameter("3", knowHowItem.FullPath))
                    ' The prefix is fixed English text: a source titled "Setup" is copied as "Copy
                    ' of Setup".
                    cmdCommand.ParameterValues.Add(New modDBParameter("4", "Copy of " & knowHowItem.Title))
                    cmdCommand.ParameterValues.Add(New modDBParameter("5", knowHowItem.Divers))
                    cmdCommand.ParameterValues.Add(New modDBParameter("6", knowHowItem.DiversJustText))
                    ' Creator and modifier are the logged-in user, not the source record's author.
                    cmdCommand.ParameterValues.Add(New modDBParameter("7", LogedInUser.TS_User_UserID))
                    cmdCommand.ParameterValues.Add(New modDBParameter("8", LogedInUser.TS_User_UserName))
                    cmdCommand.ParameterValues.Add(New modDBParameter("9", knowHowItem.RecordPassword))
                    cmdCommand.ParameterValues.Add(New modDBParameter("10", knowHowItem.SpecialText))
                    cmdCommand.ParameterValues.Add(New modDBParameter("11", LogedInUser.TS_User_UserID))
                    cmdCommand.ParameterValues.Add(New modDBParameter("12", LogedInUser.TS_User_UserName))
                    cmdCommand.ParameterValues.Add(New modDBParameter("13", knowHowItem.RecordIsDeleted))
                    cmdCommand.ParameterValues.Add(New modDBParameter("14", knowHowItem.Inherited))
                    cmdCommand.ParameterValues.Add(New modDBParameter("15", knowHowItem.Order))
                    cmdCommand.ParameterValues.Add(New modDBParameter("16", knowHowItem.ViewPercentage))

                    ' Links and authorizations are copied only after the insert succeeds, so they
                    ' always refer to a row that exists.
                    If ExecuteCommand(cmdCommand) Then

                        '#### Copy links
                        Dim alLinks As New List(Of modLinks)
                        ' Links are read from the source record, the ID that GetRecord loaded, not
                        ' from the new copy.
                        If GetLinks(knowHowItem.RecordID, alLinks) = True Then

                            For Each modLink As modLinks In alLinks

                                ' Each link gets a new ID and the new owner, while LinkToRecordID
                                ' is kept, so a link to another record still points to the same
                                ' target.
                                If AddLink(Guid.NewGuid(), guidNewRecordID, modLink.LinkName, modLink.Location, modLink.LinkToRecordID, modLink.Description, modLink.Number, modLink.TypeID, modLink.RecordType, False) = True Then
                                End If

                            Next

                        End If


                        '#### Copy authorizations
                        Dim alAuthorization As New List(Of modAuthorization)
                        If GetAuthorization(knowHowItem.RecordID, alAuthorization) = True Then

                            For Each modAuth As modAuthorization In alAuthorization

                                ' The authorization objects from the source list are changed in
                                ' place; the new AuthorizationID keeps the copy from reusing the
                                ' source row's key.
                                modAuth.RecordID = guidNewRecordID
                                modAuth.AuthorizationID = Guid.NewGuid()

                                If AddAuthorization(modAuth) = True Then
                                End If

                            Next
                        End If

                    Else
                        ' A failed insert ends the whole copy, and the items after this one are
                        ' not tried.
                        Return False
                    End If

                Else
                    Return False
                End If


            Next

            Return True

        Catch excError As Exception
            ' Any exception is logged with the class and method name and reported to the caller as
            ' False.
            clsLogError.ErrorOccured("clsDBBaseImpl", "CopyRecords", "", True, m_ILogError, excError)
            Return False
        End Try

    End Function


#Region "List View"

	''' <summary>
	''' Returns False when criteria creation, the reader or a row read fails, or on an exception.
	''' Each row becomes one ListViewItem whose subitems follow the order type text, path, creator,
	''' insert date, modifier, modified date, record ID and type code.
	''' </summary>
	Public Function FillListView(ByVal KnowHowSearchForItem As modKnowHowSearchForItem, ByRef lstListView As ListView, Optional ByRef ProgressBar As ProgressBar = Nothing) As Boolean Implements IDBData.FillListView
        Dim commandContainer As modDBComContainer = Nothing
        Dim guidNull As Guid = Nothing
        Dim strCriteria As String = ""
		Dim liItems As List(Of modItemUnderCategory)
        Dim bAddItem As Boolean
		Dim lstListViewItem As ListViewItem
		Dim KnowHowItem As modKnowHowItem

        Try

            ' The non-administrator query appends " AND ..." right after strCriteria, so the
            ' criteria text must end in a condition that can be extended.
            If CreateSearchCriteria(KnowHowSearchForItem, strCriteria) = False Then Return False
			liItems = New List(Of modItemUnderCategory)


            ' Breadth-first expansion: liItems grows while the loop walks it, since
            ' GetIDsUnderCategory appends to the list it is given. Example: the root has A (c) and
            ' B (k), giving [A, B]; at index 0, A's child A1 is appended, giving [A, B, A1]; the
            ' walk goes on until the index reaches Count.
            If KnowHowSearchForItem.SearchCategory <> guidNull Then
                Me.m_iRecursiveListCounter = 0
                If Me.GetIDsUnderCategory(KnowHowSearchForItem.SearchCategory, liItems) = True Then
					Do While m_iRecursiveListCounter < liItems.Count
                        If liItems(m_iRecursiveListCounter).RecordType = "c" Then
                            If Me.GetIDsUnderCategory(liItems(m_iRecursiveListCounter).RecordID, liItems) = True Then

                            End If
                        End If
                        ' The index moves on for every entry, so non-category entries are passed
                        ' over and every category is expanded once.
                        m_iRecursiveListCounter = m_iRecursiveListCounter + 1
                    Loop
                End If
            End If


            ' Administrators see every row that matches the criteria; other users see only records
            ' with a readable authorization row.
            If LogedInUser.IsSystemAdministrator = True Then

                commandContainer = New modDBComContainer()

                commandContainer.CommandText = "SELECT T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_DiversJustText, T_KnowHow_FullPath, T_KnowHow_UserName, T_KnowHow_InsertDate, T_KnowHow_ModByUserName, T_KnowHow_ModDate, T_KnowHow_RecordType, T_KnowHow_CategoryID, T_KnowHow_Order, T_KnowHow_RecordIsDeleted FROM T_KnowHow " & strCriteria & " Order By T_KnowHow_Order, T_KnowHow_Title"
                commandContainer.NumberOfResultsCommandText = "SELECT Count(*) FROM T_KnowHow " & strCriteria & " "

            Else

                Dim strWhereString As String = ""
                Dim strJoin As String = ""
                commandContainer = New modDBComContainer()

                ' @0 is the user ID and @1 to @n are the user's group IDs. With two groups the
                ' condition reads "UserID = @0 OR UserGroupID = @1 OR UserGroupID = @2".
                commandContainer.ParameterValues.Add(New modDBParameter("0", LogedInUser.TS_User_UserID))
                For i As Integer = 0 To LogedInUser.UserGroups.Count - 1
                    commandContainer.ParameterValues.Add(New modDBParameter((i + 1).ToString, LogedInUser.UserGroups(i).UserGroupID))
                    strJoin = strJoin & " OR T_Authorization.T_Authorization_UserGroupID = @" & (i + 1).ToString & " "
                Next
                ' Any nonzero T_Authorization_Read value counts as read access.
                strWhereString = " Where  T_Authorization.T_Authorization_Read <> 0 AND " & _
                                 " (    " & _
                                            "T_Authorization.T_Authorization_UserID = @0    " & strJoin & _
                                 "  ) "

                ' The subquery groups by record ID, so a record readable through several
                ' authorization rows appears once. The extra RID equality after the criteria drops
                ' rows with no match, so the left join acts as an inner join.
                commandContainer.CommandText = "Select T_KnowHow_RecordID, T_KnowHow_Title, T_KnowHow_DiversJustText, T_KnowHow_FullPath, T_KnowHow_UserName, T_KnowHow_InsertDate, T_KnowHow_ModByUserName, " & _
                                               "T_KnowHow_ModDate, T_KnowHow_RecordType, T_KnowHow_CategoryID, T_KnowHow_Order, T_KnowHow_RecordIsDeleted " & _
                                               "From T_KnowHow left join ( " & _
                                               "  SELECT T_KnowHow.T_KnowHow_RecordID as RID " & _
                                               "  FROM T_KnowHow LEFT JOIN T_Authorization ON   T_KnowHow.T_KnowHow_RecordID = T_Authorization.T_Authorization_RecordID " & _
                                               "  " & strWhereString & " " & _
                                               "  group by T_KnowHow.T_KnowHow_RecordID " & _
                                               ") as RecordIDFilter on T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID  " & _
                                               strCriteria & " AND T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID " & _
                                               "Order By T_KnowHow_Order, T_KnowHow_Title"

                ' The count query repeats the same FROM and WHERE text, so its result matches the
                ' number of rows the progress bar will step through.
                commandContainer.NumberOfResultsCommandText = "Select Count(*) " & _
                                               "From T_KnowHow left join ( " & _
                                               "  SELECT T_KnowHow.T_KnowHow_RecordID as RID " & _
                                               "  FROM T_KnowHow LEFT JOIN T_Authorization ON   T_KnowHow.T_KnowHow_RecordID = T_Authorization.T_Authorization_RecordID " & _
                                               "  " & strWhereString & " " & _
                                               "  group by T_KnowHow.T_KnowHow_RecordID " & _
                                               ") as RecordIDFilter on T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID  " & _
                                               strCriteria & " AND T_KnowHow.T_KnowHow_RecordID = RecordIDFilter.RID "

            End If

            ' #12:00:00 AM# is the Date default, so a date limit that was never set adds no
            ' parameter.
            If KnowHowSearchForItem.ModifiedDateFrom <> #12:00:00 AM# Then
                commandContainer.ParameterValues.Add(New modDBParameter("T_KnowHow_ModDateFrom", KnowHowSearchForItem.ModifiedDateFrom))
            End If
            If KnowHowSearchForItem.ModifiedDateTo <> #12:00:00 AM# Then
                commandContainer.ParameterValues.Add(New modDBParameter("T_KnowHow_ModDateTo", KnowHowSearchForItem.ModifiedDateTo))
            End If
            If KnowHowSearchForItem.SearchCategory <> guidNull Then
                commandContainer.ParameterValues.Add(New modDBParameter("T_KnowHow_CategoryID", KnowHowSearchForItem.SearchCategory))
            End If

            ' GetDataReader fills DataReader and NumberOfResultsReturnValue, which the lines below
            ' use.
            If GetDataReader(commandContainer) = False Then Return False

            If ProgressBar Is Nothing = False Then
                ProgressBar.Minimum = 0
                ' The maximum comes from the count query that ran before the read.
                ProgressBar.Maximum = commandContainer.NumberOfResultsReturnValue
                ProgressBar.Value = 0

            End If

            bAddItem = True

            While commandContainer.DataReader.Read = True

                KnowHowItem = New modKnowHowItem()
                If ReadKnowHowItem_SearchResults(commandContainer.DataReader, KnowHowItem) = False Then Return False

                ' In a category search, only rows whose ID appears in the expanded subtree are
                ' shown.
                If KnowHowSearchForItem.SearchCategory <> guidNull Then

                    m_guidDummyRecordID = KnowHowItem.RecordID
                    bAddItem = liItems.Exists(AddressOf Me.FindInList)
                Else
                    bAddItem = True
                End If

                If bAddItem = True Then

					' The stored FullPath is replaced by a freshly built one, which costs one
					' extra lookup per shown row.
					If KnowHowSearchForItem.FillCategoriesInList = True Then
                        KnowHowItem.FullPath = GetFullPathOfRecord(KnowHowItem.RecordID)
					End If

                    ' Rows whose RecordID column is NULL are read but get no list item.
                    If commandContainer.DataReader.Item("T_KnowHow_RecordID") Is DBNull.Value = False Then
                        lstListViewItem = lstListView.Items.Add(KnowHowItem.Title)
                        ' Only c, k and t have a caption. Any other code, including "l", adds no
                        ' type subitem in this step.
                        If KnowHowItem.RecordType = Nothing Then
                            lstListViewItem.SubItems.Add("")
                        Else
                            Select Case KnowHowItem.RecordType
                                Case "c"
                                    lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 16))
                                Case "k"
                                    lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 17))
                                Case "t"
                                    lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 18))
                            End Select
                        End If

                        If KnowHowItem.FullPath Is Nothing = False Then
                            lstListViewItem.SubItems.Add(KnowHowItem.FullPath)
                        End If

                        If KnowHowItem.UserName Is Nothing = False Then
                            lstListViewItem.SubItems.Add(KnowHowItem.UserName)
                        End If

                        If KnowHowItem.InsertDate <> Nothing Then
                            lstListViewItem.SubItems.Add(KnowHowItem.InsertDate)
                        End If

                        If KnowHowItem.ModByUserName Is Nothing = False Then
                            lstListViewItem.SubItems.Add(KnowHowItem.ModByUserName)
                        End If

                        If KnowHowItem.ModDate <> Nothing Then
                            lstListViewItem.SubItems.Add(KnowHowItem.ModDate)
                        End If

                        If KnowHowItem.Title Is Nothing = False Then
                            lstListViewItem.SubItems.Add(KnowHowItem.RecordID.ToString)
                        End If

                        If KnowHowItem.RecordType <> Nothing Then
                            lstListViewItem.SubItems.Add(KnowHowItem.RecordType)
                        End If

                        ' Image slots: 0 for category c, 1 for k, 2 for t, 3 for l, in the
                        ' ListView's image list.
                        Select Case KnowHowItem.RecordType
                            Case "c"
                                lstListViewItem.ImageIndex = 0
                            Case "k"
                                lstListViewItem.ImageIndex = 1
                            Case "l"
                                lstListViewItem.ImageIndex = 3
                            Case "t"
                                lstListViewItem.ImageIndex = 2
                        End Select

                    End If

                End If


                If ProgressBar Is Nothing = False Then
                    ' The maximum grows when more rows arrive than the count reported, so Value
                    ' never exceeds Maximum. Example: a count of 5 and a sixth row raises Max to 6
                    ' before Value becomes 6.
                    If ProgressBar.Maximum <= ProgressBar.Value + 1 Then ProgressBar.Maximum = ProgressBar.Value + 1
                    ProgressBar.Value = ProgressBar.Value + 1
                End If

                ' Pumps UI messages so the form stays responsive and an abort request can be seen
                ' on the next line.
                Application.DoEvents()
                If m_bAbortFunction Then Exit While
            End While

            ' The reader is closed before SearchInLinks runs its own queries; Finally closes it
            ' too if an early Return or an exception skipped this line.
            commandContainer.DataReader.Close()

            ' Link search needs both the user's setting and clsMain.VType equal to 4000; otherwise
            ' results from an earlier search are cleared.
            If LogedInUser.TS_User_Search_In_Links = True And (clsMain.VType = 4000) Then
                If SearchInLinks(KnowHowSearchForItem, lstListView, ProgressBar) = True Then

                End If
            Else
                Me.ListOfFoundFiles.Clear()

            End If

            ' Clearing the flag here lets the next search start even if this one was aborted.
            m_bAbortFunction = False

            Return True

        Catch excError As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "FillListView", "", True, m_ILogError, excError)
            Return False
        Finally
            If commandContainer Is Nothing = False Then
                If commandContainer.DataReader Is Nothing = False Then
                    If commandContainer.DataReader.IsClosed = False Then
                        commandContainer.DataReader.Close()
                    End If
                End If
            End If

        End Try
    End Function


    ''' <summary>
    ''' Fills ListOfFoundFiles from the local and the server index service, loads the records whose
    ''' links point at those files, and appends the matches to lstListView. Abort checks return
    ''' True; FillListView does not branch on the result.
    ''' </summary>
    Private Function SearchInLinks(ByVal KnowHowSearchForItem As modKnowHowSearchForItem, ByRef lstListView As ListView, Optional ByRef ProgressBar As ProgressBar = Nothing) As Boolean
        Dim bRecordFound As Boolean
        Dim liKnowHowItem As List(Of modKnowHowItem)
        Dim liIDs As List(Of Guid)
        Dim bAddItem As Boolean
        Dim iIndex As Integer
        Dim lstLinks As List(Of modLinks)
        Dim strLocation_1 As String
        Dim strLocation_2 As String
        Dim clsUNC As clsUNC
        Dim KnowHowItem As modKnowHowItem
        Dim modLink As modLinks
        Dim lstListViewItem As ListViewItem

        Try


            bRecordFound = False
            liKnowHowItem = New List(Of modKnowHowItem)
            liIDs = New List(Of Guid)
            ' Each call starts with a new ListOfFoundFiles, so hits from a previous search are
            ' never matched.
            Me.ListOfFoundFiles = New List(Of String)

            If ProgressBar Is Nothing = False Then
                ProgressBar.Minimum = 0
                ' Three-step progress: 1 at start, 2 while searching the local index, 3 while
                ' searching the server index.
                ProgressBar.Maximum = 3
                ProgressBar.Value = 1
                Application.DoEvents()

            End If

            ' An empty path skips that index. Both searches add into the same list, so hits from
            ' the local and server index are combined.
            If LogedInUser.TS_User_IndexServiceLocal <> "" Then

                If ProgressBar Is Nothing = False Then
                    ProgressBar.Value = 2
                End If

                ' An abort here returns True and adds no link results.
                If m_bAbortFunction = True Then Return True
                If Me.SearchInLinkFile(LogedInUser.TS_User_IndexServiceLocal, KnowHowSearchForItem, Me.ListOfFoundFiles) = True Then
                    bRecordFound = True
                End If
            End If

            Application.DoEvents()

            If DBInformation.TS_System_IndexServiceServer <> "" Then

                If ProgressBar Is Nothing = False Then
                    ProgressBar.Value = 3
                End If

                If m_bAbortFunction = True Then Return True
                If Me.SearchInLinkFile(DBInformation.TS_System_IndexServiceServer, KnowHowSearchForItem, Me.ListOfFoundFiles) = True Then
                    bRecordFound = True
                End If
            End If
            Application.DoEvents()

            If bRecordFound = True Then
                If ListOfFoundFiles.Count > 0 Then
                    iIndex = 0

                    If ProgressBar Is Nothing = False Then
                        ProgressBar.Minimum = 0
                        ProgressBar.Maximum = Me.ListOfFoundFiles.Count
                        ProgressBar.Value = 0
                        Application.DoEvents()
                    End If

                    ' Fetches in batches of ten. With 25 files: indices 0-9, then 10-19; at 20, 30
                    ' > 24, so it fetches 20-24 and iIndex jumps to 45. With exactly 10 files, 10
                    ' > 9, so one call covers 0-9.
                    Do While iIndex <= ListOfFoundFiles.Count - 1

                        If m_bAbortFunction = True Then Exit Do
                        If ProgressBar Is Nothing = False Then
                            ProgressBar.Value = iIndex
                        End If


                        If iIndex + 10 <= ListOfFoundFiles.Count - 1 Then
                            ' liKnowHowItem and liIDs are passed to every batch, so they collect
                            ' results across all batches.
                            If Me.GetRecordItemsWhereLinkInIndexService(iIndex, iIndex + 10 - 1, ListOfFoundFiles, liKnowHowItem, liIDs) = False Then Return False
                            iIndex = iIndex + 10
                        Else
                            If Me.GetRecordItemsWhereLinkInIndexService(iIndex, ListOfFoundFiles.Count - 1, ListOfFoundFiles, liKnowHowItem, liIDs) = False Then Return False
                            ' Adding the whole count pushes iIndex past the end, so this branch
                            ' always ends the loop.
                            iIndex = iIndex + Me.ListOfFoundFiles.Count

                        End If

                        Application.DoEvents()

                    Loop

                    If ProgressBar Is Nothing = False Then
                        ProgressBar.Minimum = 0
                        ProgressBar.Maximum = liKnowHowItem.Count
                        ProgressBar.Value = 0
                    End If

                    lstLinks = Nothing
                    bAddItem = False
                    strLocation_1 = ""
                    strLocation_2 = ""
                    ' Resolves mapped paths to UNC form so drive-letter links can match server
                    ' paths.
                    clsUNC = New clsUNC()

                    For Each KnowHowItem In liKnowHowItem

                        lstLinks = New List(Of modLinks)
                        bAddItem = False

                        If GetLinks(KnowHowItem.RecordID, lstLinks) = True Then

                            For Each modLink In lstLinks

                                ' Four forms are tried in turn: the raw location, "..\" replaced
                                ' by TS_System_LinkPath, the UNC form of the raw location, and the
                                ' UNC form of the expanded one. List.Contains compares
                                ' case-sensitively, and each candidate is lowered, so matching
                                ' relies on the list holding lower-case paths.
                                If Me.ListOfFoundFiles.Contains(LCase(modLink.Location)) Then
                                    bAddItem = True
                                    Exit For

                                Else

                                    strLocation_1 = modLink.Location
                                    ' Replace swaps every "..\" in the path, not only a leading
                                    ' one.
                                    strLocation_1 = Replace(strLocation_1, "..\", DBInformation.TS_System_LinkPath)
                                    If Me.ListOfFoundFiles.Contains(LCase(strLocation_1)) Then
                                        bAddItem = True
                                        Exit For
                                    Else

                                        strLocation_2 = clsUNC.GetUnivseralName(modLink.Location)
                                        If Me.ListOfFoundFiles.Contains(LCase(strLocation_2)) Then
                                            bAddItem = True
                                            Exit For
                                        Else
                                            strLocation_1 = modLink.Location
                                            strLocation_1 = Replace(strLocation_1, "..\", DBInformation.TS_System_LinkPath)
                                            strLocation_2 = clsUNC.GetUnivseralName(strLocation_1)
                                            If Me.ListOfFoundFiles.Contains(LCase(strLocation_2)) Then
                                                bAddItem = True
                                                Exit For
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If


                        If bAddItem = True Then

                            If KnowHowSearchForItem.FillCategoriesInList = True Then
                                KnowHowItem.FullPath = GetFullPathOfRecord(KnowHowItem.RecordID)
                            End If

                            lstListViewItem = lstListView.Items.Add(KnowHowItem.Title)
                            ' The light blue background marks records found through their links,
                            ' unlike the direct hits from FillListView.
                            lstListViewItem.BackColor = Color.LightBlue
                            ' Captions, subitems and images follow the same rules as the
                            ' direct-hit rows in FillListView.
                            If KnowHowItem.RecordType = Nothing Then
                                lstListViewItem.SubItems.Add("")
                            Else
                                Select Case KnowHowItem.RecordType
                                    Case "c"
                                        lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 16))
                                    Case "k"
                                        lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 17))
                                    Case "t"
                                        lstListViewItem.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 18))
                                End Select
                            End If
                            If KnowHowItem.FullPath Is Nothing = False Then
                                lstListViewItem.SubItems.Add(KnowHowItem.FullPath)
                            End If

                            If KnowHowItem.UserName Is Nothing = False Then
                                lstListViewItem.SubItems.Add(KnowHowItem.UserName)
                            End If

                            If KnowHowItem.InsertDate <> Nothing Then
                                lstListViewItem.SubItems.Add(KnowHowItem.InsertDate)
                            End If

                            If KnowHowItem.ModByUserName Is Nothing = False Then
                                lstListViewItem.SubItems.Add(KnowHowItem.ModByUserName)
                            End If

                            If KnowHowItem.ModDate <> Nothing Then
                                lstListViewItem.SubItems.Add(KnowHowItem.ModDate)
                            End If

                            If KnowHowItem.Title Is Nothing = False Then
                                lstListViewItem.SubItems.Add(KnowHowItem.RecordID.ToString)
                            End If

                            If KnowHowItem.RecordType <> Nothing Then
                                lstListViewItem.SubItems.Add(KnowHowItem.RecordType)
                            End If

                            Select Case KnowHowItem.RecordType
                                Case "c"
                                    lstListViewItem.ImageIndex = 0
                                Case "k"
                                    lstListViewItem.ImageIndex = 1
                                Case "l"
                                    lstListViewItem.ImageIndex = 3
                                Case "t"
                                    lstListViewItem.ImageIndex = 2
                            End Select

                        End If

                        If ProgressBar Is Nothing = False Then
                            ' Same overflow guard as in FillListView, here against
                            ' liKnowHowItem.Count.
                            If ProgressBar.Maximum <= ProgressBar.Value + 1 Then ProgressBar.Maximum = ProgressBar.Value + 1
                            ProgressBar.Value = ProgressBar.Value + 1

                        End If

                        Application.DoEvents()
                        ' An abort stops adding items, but the rows already added stay in the
                        ' list.
                        If m_bAbortFunction Then Exit For
                    Next
                End If
            End If

        Catch excError As Exception
            ' Exceptions are logged and reported as False.
            clsLogError.ErrorOccured("clsDBBaseImpl", "SearchInLinks", "", True, m_ILogError, excError)
            Return False
        End Try


    End Function

#End Region

End Class
End Namespace
