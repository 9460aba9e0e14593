Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB

''' <summary>
''' The data layer through clsDBAccessImpl on a copy of model.khm: login, database password,
''' records, links, favourites, history, rights, users and groups, menu rights, search and the
''' user's options. A message box of the data layer (it shows one on every error) is closed by a
''' timer and fails the test.
''' </summary>
Public Class DataLayerTests
    Inherits clsTestFolder
    Implements IDisposable

    Private Const SYSADMIN As String = "SysAdmin"
    Private m_Messages As New List(Of String)
    ''' <summary>
    ''' Interval is in milliseconds. A Windows Forms timer ticks only through a message loop, and a
    ''' modal dialog runs its own loop, so the timer still fires while a message box blocks the data
    ''' layer.
    ''' </summary>
    Private WithEvents m_tmrMessages As New Timer With {.Interval = 200, .Enabled = True}
    ''' <summary>
    ''' Connect records each instance here so that DisposeTest can close every connection a test
    ''' opened.
    ''' </summary>
    Private m_Connections As New List(Of clsDBAccessImpl)

#Region "Helpers"

    ''' <summary>
    ''' Each modal form of the data layer is recorded and closed. A test goes on past the dialog,
    ''' and DisposeTest fails the test afterwards if anything was recorded.
    ''' </summary>
    Private Sub m_tmrMessages_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrMessages.Tick
        ' ToList takes a snapshot first, because closing a form removes it from
        ' Application.OpenForms, and changing a collection while enumerating it throws.
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If frm.Visible AndAlso frm.Modal Then
                ' The record is the window title followed by the text of each top-level control,
                ' joined with spaces. That gives the assertion failure a readable message.
                m_Messages.Add(frm.Text & ": " & String.Join(" ", frm.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' A local Access environment on a fresh copy of model.khm (.khd, so no lock file is awaited).
    ''' </summary>
    Private Function NewEnvironment() As modEnvironment
        ' Environment shadows the System.Environment class inside this method.
        Dim Environment As New modEnvironment
        Environment.EnvironmentID = "e1"
        Environment.EnvironmentName = "test"
        Environment.IsLocalEnvironment = True
        Environment.DBType = clsMain.DBTypes.ACCESS
        Environment.DBDataSource = Path.Combine(m_sFolder, "test.khd")
        Environment.DBPassword = ""
        Environment.ConnectionString = ""
        ' The copy happens only when the file is missing. Every later NewEnvironment call in the
        ' same test therefore points at the same database, which lets a second user see the first
        ' user's records and locks.
        If Not File.Exists(Environment.DBDataSource) Then File.Copy(clsMainWindowFixture.ModelDatabase(), Environment.DBDataSource)
        Return Environment
    End Function

    ''' <summary>
    ''' The calls must run in this order: set the connection, open the database, log in, and only
    ''' then create or find the desktop and recycle bin and select the desktop. The instance joins
    ''' m_Connections before the first Assert, so DisposeTest still closes a connection that failed
    ''' halfway.
    ''' </summary>
    Private Function Connect(ByVal Environment As modEnvironment, ByVal sUserName As String, Optional ByVal sPassword As String = "") As clsDBAccessImpl
        Dim DB As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        m_Connections.Add(DB)
        Dim bConnected As Boolean
        Assert.True(DB.SetDBConnection(Environment))
        Assert.True(DB.ConnectDatabase(bConnected, False))
        Assert.True(DB.UserLogin(sUserName, sPassword))
        Assert.True(DB.CheckOrCreateDesktopAndRecyledBinInDB())
        DB.SetDesktop()
        ' "d" is the record type the tree root and desktop nodes carry in these tests.
        Assert.Equal("d", DB.Desktop.RecordType)
        Return DB
    End Function

    ''' <summary>
    ''' The text is wrapped in a minimal RTF group for the formatted field and also passed as plain
    ''' text. MakeNewEntry fills Item, and a non-empty RecordID confirms the row was written.
    ''' </summary>
    Private Function NewEntry(ByVal DB As clsDBAccessImpl, ByVal guidCategoryID As Guid, ByVal sType As String, ByVal sTitle As String, Optional ByVal sText As String = "") As modKnowHowItem
        Dim Item As New modKnowHowItem
        Assert.True(DB.MakeNewEntry(Guid.Empty, guidCategoryID, sType, sTitle, "", "{\rtf1 " & sText & "}", sText, "", Item))
        Assert.NotEqual(Guid.Empty, Item.RecordID)
        Return Item
    End Function

    ''' <summary>
    ''' GetRecord fills a fresh item, and the Assert turns a failed read into a test failure at the
    ''' call site.
    ''' </summary>
    Private Function Read(ByVal DB As clsDBAccessImpl, ByVal guidRecordID As Guid) As modKnowHowItem
        Dim Item As New modKnowHowItem
        Assert.True(DB.GetRecord(guidRecordID, True, True, Item))
        Return Item
    End Function

    ''' <summary>
    ''' Every user made here has the password "pw", which the later Connect calls rely on.
    ''' </summary>
    Private Function NewUser(ByVal DB As clsDBAccessImpl, ByVal sName As String) As modUser
        Dim User As New modUser With {.TS_User_UserName = sName, .TS_User_UserPassword = "pw", .TS_User_UserLanguage = "English", .TS_User_UserRemarks = ""}
        Assert.True(DB.CreateUser(User))
        Return User
    End Function

    ''' <summary>
    ''' The result is the sorted texts of the list rows, so assertions compare contents and do not
    ''' depend on the order FillListView returns. AttachWordsWith 0 needs every word: "nail wood"
    ''' finds only Hammer. AttachWordsWith 1 takes any word: "nail saw" finds Hammer and Saw.
    ''' </summary>
    Private Function Search(ByVal DB As clsDBAccessImpl, ByVal sText As String, Optional ByVal bOnlyInTitle As Boolean = False, Optional ByVal iAttach As Integer = 0) As List(Of String)
        Dim List As New ListView
        Dim SearchFor As New modKnowHowSearchForItem With {.SearchText = sText, .SearchOnlyInTitle = bOnlyInTitle, .AttachWordsWith = iAttach, .SearchOnlyInRecords = False}
        Assert.True(DB.FillListView(SearchFor, List))
        Return List.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToList()
    End Function

    ''' <summary>
    ''' Builds the one-item drag list MoveRecords expects. The effect chooses between moving and
    ''' copying, and SourceIDBData is the connection the item came from.
    ''' </summary>
    Private Shared Function Drag(ByVal DB As clsDBAccessImpl, ByVal Item As modKnowHowItem, ByVal iEffect As Integer) As List(Of modDragKnowHowItem)
        Return New List(Of modDragKnowHowItem) From {New modDragKnowHowItem With {.RecordID = Item.RecordID, .RecordType = Item.RecordType, .Title = Item.Title, .SourceIDBData = DB, .DragDropEffects = iEffect}}
    End Function

    Private Sub DisposeTest() Implements IDisposable.Dispose
        For Each DB As clsDBAccessImpl In m_Connections
            ' an empty active record ends the lock renewal timer of an opened record
            DB.CloseRecord()
            ' The connection is closed only after the record is closed, as the comment above
            ' requires.
            DB.CloseDatabaseConnection()
        Next
        ' The timer is stopped before the base cleanup, so no tick runs against a form while the
        ' test tears down.
        m_tmrMessages.Dispose()
        MyBase.Dispose()
        ' This assertion comes last, so all connections are already closed when it fails on a
        ' recorded message box.
        Assert.Empty(m_Messages)
    End Sub

#End Region

    ''' <summary>
    ''' Covers login and version checks. Against the stored version 4.0, CheckDBVersion accepts 4.1
    ''' but refuses 5.0.
    ''' </summary>
    <Fact>
    Public Sub Login_RightWrongPasswordAndUnknownUser()
        Dim Environment As modEnvironment = NewEnvironment()
        Dim DB As clsDBAccessImpl = Connect(Environment, SYSADMIN)
        Assert.Equal(SYSADMIN, DB.LogedInUser.TS_User_UserName)
        Assert.True(DB.LogedInUser.IsSystemAdministrator)
        Assert.Equal("4.0", DB.DBInformation.TS_System_DBVersion)
        Assert.True(DB.CheckDBVersion("4.1"))
        Assert.False(DB.CheckDBVersion("5.0"))
        Assert.Equal(CStr(clsMain.DBTypes.ACCESS), DB.DBInformation.DBType)
        NewUser(DB, "Anna")

        ' A wrong password and an unknown user both fail. The same user then logs in with the name
        ' in lower case, so user names match without case.
        Assert.False(DB.UserLogin("Anna", "wrong"))
        Assert.False(DB.UserLogin("Nobody", ""))
        Assert.True(DB.UserLogin("anna", "pw"))
        Assert.False(DB.LogedInUser.IsSystemAdministrator)
    End Sub

    ''' <summary>
    ''' The password change and compact take an IConfig, so a one-environment local config file is
    ''' written and activated. The active environment then carries the new password back.
    ''' </summary>
    <Fact>
    Public Sub DatabasePassword_WrongRefusedChangedAndCompactKeepsData()
        Dim Environment As modEnvironment = NewEnvironment()
        WriteFile("EnvironmentsLocal.xml", "<EnvironmentsLocal><EnvironmentsLocal><ENVIRONMENT_ID>e1</ENVIRONMENT_ID><ENVIRONMENT_NAME>test</ENVIRONMENT_NAME>" & _
                  "<DB_TYPE>0</DB_TYPE><DB_DATASOURCE>" & Environment.DBDataSource & "</DB_DATASOURCE><DB_PASSWORD /><DB_USERID /><DB_INITIALCATALOG />" & _
                  "<DB_CONNECTIONSTRING /></EnvironmentsLocal></EnvironmentsLocal>")
        Dim IConfig As IConfig = clsConfig.GetInstance()
        IConfig.SetConfigPathLocal(m_sFolder)
        IConfig.ReadEnvironmentsLocal(IConfig.GetEnvironmentsFilePathLocal())
        ' Activating "e1" makes IConfig.EnvironmentActive the environment Connect receives and
        ' that ChangeDatabasePassword updates.
        IConfig.SetEnvironmentActive("e1", True)
        Dim DB As clsDBAccessImpl = Connect(IConfig.EnvironmentActive, SYSADMIN)
        Dim Entry As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "Kept")

        ' The old password "bad" does not match the empty password NewEnvironment set, so the
        ' change is refused. The empty old password then succeeds.
        Assert.False(DB.ChangeDatabasePassword(IConfig, New Hashtable From {{"OldPassword", "bad"}, {"NewPassword", "x"}}))
        Assert.True(DB.ChangeDatabasePassword(IConfig, New Hashtable From {{"OldPassword", ""}, {"NewPassword", "secret"}}))
        Assert.Equal("secret", IConfig.EnvironmentActive.DBPassword)

        ' This environment still holds the empty password, which is now wrong for the file.
        Dim WrongPassword As New modEnvironment With {.DBDataSource = Environment.DBDataSource, .DBPassword = "", .ConnectionString = ""}
        Dim Other As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        ' bConnected starts True so the assertion below proves that ConnectDatabase resets it on
        ' failure.
        Dim bConnected As Boolean = True
        Assert.True(Other.SetDBConnection(WrongPassword))
        Assert.False(Other.ConnectDatabase(bConnected, False))
        Assert.False(bConnected)

        ' Compacting must keep the record written before the password change and must leave no
        ' file named BackUp_* in the test folder.
        Assert.True(DB.CompactDatabase(IConfig))
        Assert.Equal("Kept", Read(DB, Entry.RecordID).Title)
        Assert.Empty(Directory.GetFiles(m_sFolder, "BackUp_*"))
    End Sub

    ''' <summary>
    ''' One record's life: create, lock on open, save, conflict with a second user, rename, move,
    ''' copy and the recycle bin.
    ''' </summary>
    <Fact>
    Public Sub Records_CreateOpenSaveRenameMoveCopyRecycle()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim CatA As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "c", "Cat A")
        Dim CatB As modKnowHowItem = NewEntry(DB, CatA.RecordID, "c", "Cat B")
        Dim Entry As modKnowHowItem = NewEntry(DB, CatB.RecordID, "k", "Entry", "hello")
        ' FullPath lists the titles of the categories above the entry, from the top down, each
        ' followed by a backslash.
        Assert.Equal("Cat A\Cat B\", Entry.FullPath)
        Assert.Equal(SYSADMIN, Entry.UserName)

        ' open locks the record; save writes text and view percentage
        Dim Opened As New modKnowHowItem
        ' The owner opening a record it does not yet lock sees it unlocked. The open then marks
        ' the record as locked by this user, as LockingUserName shows below.
        Assert.True(DB.OpenRecord(Entry.RecordID, Opened))
        Assert.False(Opened.RecordIsLocked)
        Assert.Equal("hello", Opened.DiversJustText)
        ' SaveRecord writes into the record opened above. The last argument, 150, comes back as
        ' ViewPercentage.
        Assert.True(DB.SaveRecord("Entry 2", "{\rtf1 bye}", "bye", "special", False, 150))
        Dim Saved As modKnowHowItem = Read(DB, Entry.RecordID)
        Assert.Equal("Entry 2", Saved.Title)
        Assert.Equal("bye", Saved.DiversJustText)
        Assert.Equal(150, Saved.ViewPercentage)
        Assert.Equal(SYSADMIN, Saved.LockingUserName)

        ' another user sees the lock and cannot save
        Dim Anna As modUser = NewUser(DB, "Anna")
        ' The second user joins the system administrator group, so the refusals below come from
        ' the lock and not from missing rights.
        Assert.True(DB.AddUserGroupToThisUser(Anna.TS_User_UserID, AdminGroupID(DB)))
        ' NewEnvironment returns the same file, so this second connection sees the records and
        ' lock made through DB.
        Dim DB2 As clsDBAccessImpl = Connect(NewEnvironment(), "Anna", "pw")
        Dim Locked As New modKnowHowItem
        Assert.True(DB2.OpenRecord(Entry.RecordID, Locked))
        Assert.True(Locked.RecordIsLocked)
        Assert.Equal(SYSADMIN, Locked.LockingUserName)
        ' Both SaveRecord and UpdateRecord are refused while the record is locked by another user.
        Assert.False(DB2.SaveRecord("taken", "", "", "", False, 100))
        Assert.False(DB2.UpdateRecord(Entry.RecordID, "taken", "", "", "", False))
        ' Once every lock held by the first user is released, the second user's UpdateRecord
        ' succeeds and retitles the entry "Entry 3".
        Assert.True(DB.DislockAllRecordsWithCurrentUser(DB.LogedInUser.TS_User_UserID))
        Assert.True(DB2.UpdateRecord(Entry.RecordID, "Entry 3", "", "", "", False))

        Assert.True(DB.UpdateTitle(CatB.RecordID, "Cat B2"))
        Assert.Equal("Cat B2", Read(DB, CatB.RecordID).Title)
        ' A rename of the empty GUID is refused.
        Assert.False(DB.UpdateTitle(Guid.Empty, "x"))

        ' move B under the desktop, copy the entry into A
        Assert.True(DB.MoveRecords(Drag(DB, CatB, clsMain.DragDropEffects.Move), DB.Desktop.RecordID, SYSADMIN, DB.LogedInUser.TS_User_UserID))
        ' After the move, CatB's parent is the desktop.
        Assert.Equal(DB.Desktop.RecordID, Read(DB, CatB.RecordID).CategoryID)
        ' The entry is read again because its title is now "Entry 3". The copy under CatA takes
        ' the title "Copy of Entry 3".
        Assert.True(DB.MoveRecords(Drag(DB, Read(DB, Entry.RecordID), clsMain.DragDropEffects.Copy), CatA.RecordID, SYSADMIN, DB.LogedInUser.TS_User_UserID))
        Dim UnderA As New List(Of modKnowHowItem)
        ' CatB was moved out of CatA, so the copy is the only thing left under CatA.
        Assert.True(DB.GetEntriesUnderThisCategory(CatA.RecordID, "Cat A", False, UnderA))
        Assert.Equal({"Copy of Entry 3"}, UnderA.Select(Function(i) i.Title).ToArray())

        ' recycle bin: a category goes with its entries, restore, empty
        Dim Recycled As New Dictionary(Of Guid, modKnowHowItem)
        ' Binning a category also bins the entry inside it, which gives two items in the bin.
        Assert.True(DB.MoveRecordsToRecycledBin(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = CatB.RecordID, .RecordType = "c"}}))
        Assert.True(DB.GetRecycledItems(Recycled))
        Assert.Equal(2, Recycled.Count)
        ' Restoring the category alone also brings its entry back.
        Assert.True(DB.RestoreItems(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = CatB.RecordID}}))
        Assert.False(DB.CheckIfRecordIsDeleted(Entry.RecordID))
        Assert.True(DB.MoveRecordsToRecycledBin(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = CatB.RecordID, .RecordType = "c"}}))
        ' Restoring only the entry after a second binning leaves the category in the bin.
        Assert.True(DB.RestoreItems(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Entry.RecordID}}))
        Assert.False(DB.CheckIfRecordIsDeleted(Entry.RecordID))
        Assert.True(DB.CheckIfRecordIsDeleted(CatB.RecordID))
        ' Emptying the bin without the restored entry deletes CatB for good, while the entry still
        ' exists.
        Dim EmptyList As List(Of modKnowHowItemShort) = (From i In Recycled.Values Where i.RecordID <> Entry.RecordID Select New modKnowHowItemShort With {.RecordID = i.RecordID}).ToList()
        Assert.True(DB.EmptyRecycledBin(EmptyList))
        Assert.False(DB.CheckIfRecordExist(CatB.RecordID))
        Assert.True(DB.CheckIfRecordExist(Entry.RecordID))
    End Sub

    ''' <summary>
    ''' Edge cases: creating an entry without a category fails, opening an unknown ID succeeds but
    ''' fills nothing, saving after CloseRecord fails, and moving an unknown entry fails.
    ''' </summary>
    <Fact>
    Public Sub Records_RefusedWithoutCategoryAndMoveIntoItselfStops()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Assert.False(DB.MakeNewEntry(Guid.Empty, Guid.Empty, "k", "x", "", "", "", "", New modKnowHowItem))
        Dim Opened As New modKnowHowItem
        ' OpenRecord reports success for a GUID with no record. The item's empty RecordID is the
        ' only sign that nothing was found.
        Assert.True(DB.OpenRecord(Guid.NewGuid, Opened))
        Assert.Equal(Guid.Empty, Opened.RecordID)
        Dim Cat As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "c", "Cat")
        ' CloseRecord leaves no active record, so the following SaveRecord has nothing to save
        ' into and returns False.
        DB.CloseRecord()
        Assert.False(DB.SaveRecord("x", "", "", "", False, 100))
        Assert.False(DB.MoveEntryToCategory(Guid.NewGuid, Cat.RecordID))
    End Sub

    ''' <summary>
    ''' Fills a tree level by level and checks that a cloned category node still carries its child's
    ''' record data.
    ''' </summary>
    <Fact>
    Public Sub Tree_FillNodesAndMovedNodeKeepsItsRecord()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Cat As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "c", "Cat")
        Dim Entry As modKnowHowItem = NewEntry(DB, Cat.RecordID, "k", "Entry")
        ' The root node stands for the desktop, with type "d" and the desktop's record ID.
        Dim Root As New modTreeNode With {.RecordID = DB.Desktop.RecordID, .RecordType = "d"}
        Dim Tree As New TreeView
        Tree.Nodes.Add(Root)
        Assert.True(DB.FillNodes(Root, Tree, False))
        Dim CatNode As modTreeNode = Root.Nodes.Cast(Of modTreeNode)().Single()
        Assert.Equal({Cat.RecordID.ToString, "c", "Cat"}, {CatNode.RecordID.ToString, CatNode.RecordType, CatNode.Text})
        ' Before a category is filled, its only child is a node of type "z", a placeholder that
        ' gives the node something to expand.
        Assert.Equal("z", CType(CatNode.Nodes(0), modTreeNode).RecordType)
        ' Filling the category replaces the placeholder with the real entry node.
        Assert.True(DB.FillNodes(CatNode, Tree, False))
        ' The check runs on a clone, so modTreeNode's Clone must copy RecordID and RecordType of
        ' the child nodes and not only their text.
        Dim Moved As modTreeNode = CType(CType(CatNode.Clone(), modTreeNode).Nodes(0), modTreeNode)
        Assert.Equal({Entry.RecordID.ToString, "k", "Entry"}, {Moved.RecordID.ToString, Moved.RecordType, Moved.Text})
    End Sub

    ''' <summary>
    ''' Link numbers are 1 and 2 when added. After the update to 3, GetMaxLinkNumber returns 3.
    ''' </summary>
    <Fact>
    Public Sub Links_AddEditDelete()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Entry As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "Entry")
        Dim LinkID As Guid = Guid.NewGuid
        Assert.True(DB.AddLink(LinkID, Entry.RecordID, "Home", "http://www.example.org", Guid.Empty, "site", 1, clsMain.LINKTYPE_HOMEPAGE_ID, "k", False))
        Assert.True(DB.AddLink(Guid.NewGuid, Entry.RecordID, "Pic", "c:\a.png", Guid.Empty, "", 2, clsMain.LINKTYPE_MEDIA_ID, "k", False))
        Assert.True(DB.UpdateLink(LinkID, Entry.RecordID, "Homepage", "http://www.example.org", Guid.Empty, "site 2", 3, clsMain.LINKTYPE_HOMEPAGE_ID, "k", False))
        ' This two-argument overload changes only the location. The name and description set by
        ' the full update stay, as the next assertion shows.
        Assert.True(DB.UpdateLink(LinkID, "http://www.example.com"))
        Dim Links As New List(Of modLinks)
        Assert.True(DB.GetLinks(Entry.RecordID, Links))
        Dim Link As modLinks = Links.Single(Function(l) l.LinkID = LinkID)
        Assert.Equal({"Homepage", "http://www.example.com", "site 2"}, {Link.LinkName, Link.Location, Link.Description})
        Assert.Equal(3, DB.GetMaxLinkNumber())
        ' a changed link that copies its file keeps it in the entry's own folder, as a new one does
        DB.DBInformation.TS_System_LinkPath = Path.Combine(m_sFolder, "links")
        ' With the last argument True, the file is copied to <link path>\<entry RecordID>\a.txt,
        ' as the next line checks.
        Assert.True(DB.UpdateLink(LinkID, Entry.RecordID, "Homepage", WriteFile("a.txt", "a"), Guid.Empty, "site 2", 3, clsMain.LINKTYPE_FILE_ID, "k", True))
        Assert.True(File.Exists(Path.Combine(m_sFolder, "links", Entry.RecordID.ToString, "a.txt")))
        Dim Media As New List(Of String)
        ' Only the link of media type appears in the media name list.
        Assert.True(DB.GetMediaNameList(Media))
        Assert.Equal({"Pic"}, Media.ToArray())

        Assert.True(DB.DeleteLinks(New List(Of Guid) From {LinkID}))
        Links.Clear()
        Assert.True(DB.GetLinks(Entry.RecordID, Links))
        Assert.Equal({"Pic"}, Links.Select(Function(l) l.LinkName).ToArray())
        ' Updating a deleted link fails.
        Assert.False(DB.UpdateLink(LinkID, Entry.RecordID, "gone", "", Guid.Empty, "", 0, 0, "k", False))
    End Sub

    ''' <summary>
    ''' Favourites belong to one user, and favourites of binned records are not returned.
    ''' </summary>
    <Fact>
    Public Sub Favourites_AddRemovePerUser()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Entry As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "Fav")
        Dim Deleted As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "Binned")
        Dim Anna As modUser = NewUser(DB, "Anna")
        ' Two favourites are added for SysAdmin, one for the second user. The second of SysAdmin's
        ' favourites is binned next.
        Assert.True(DB.AddFavorits(New List(Of modFavorit) From {New modFavorit With {.RecordID = Entry.RecordID}, New modFavorit With {.RecordID = Deleted.RecordID}}, DB.LogedInUser.TS_User_UserID))
        Assert.True(DB.AddFavorits(New List(Of modFavorit) From {New modFavorit With {.RecordID = Entry.RecordID}}, Anna.TS_User_UserID))
        Assert.True(DB.MoveRecordsToRecycledBin(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Deleted.RecordID, .RecordType = "k"}}))

        Dim Favorites As New List(Of modFavorit)
        Assert.True(DB.GetFavorites(Favorites))
        ' Only "Fav" is listed, because its binned neighbour is filtered out. RecordType is filled
        ' from the record.
        Assert.Equal({"Fav"}, Favorites.Select(Function(f) f.Title).ToArray())
        Assert.Equal("k", Favorites(0).RecordType)
        Assert.True(DB.RemoveFavorits(New List(Of Guid) From {Favorites(0).FavoritID}))
        Favorites.Clear()
        Assert.True(DB.GetFavorites(Favorites))
        Assert.Empty(Favorites)
        ' Removing SysAdmin's favourite leaves the second user's favourite of the same record
        ' untouched.
        Assert.True(Connect(NewEnvironment(), "Anna", "pw").GetFavorites(Favorites))
        Assert.Single(Favorites)
    End Sub

    ''' <summary>
    ''' With the history flag True, the saved version is kept in the history. With it False, it is
    ''' not.
    ''' </summary>
    <Fact>
    Public Sub History_ListOpenRecoverDeletePurge()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Entry As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "V1", "one")
        Assert.True(DB.OpenRecord(Entry.RecordID, New modKnowHowItem))
        Assert.True(DB.SaveRecord("V2", "{\rtf1 two}", "two", "", True, 100))
        Assert.True(DB.SaveRecord("V3", "{\rtf1 three}", "three", "", False, 100))
        Dim History As New Dictionary(Of Guid, modKnowHowItem)
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        ' Only V2 was saved with the flag, so it is the single history item. Its formatted text is
        ' the RTF given to that save.
        Assert.Equal({"V2"}, History.Values.Select(Function(h) h.Title).ToArray())
        Dim guidV2 As Guid = History.Keys.Single()
        Assert.Equal("{\rtf1 two}", DB.GetHistoryRecord(guidV2).Divers)

        ' Recovering V2 puts its title back on the record and adds a history item, which makes the
        ' count 2.
        Assert.True(DB.RecoverHistoryRecord(guidV2, Entry.RecordID))
        Assert.Equal("V2", Read(DB, Entry.RecordID).Title)
        History.Clear()
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        Assert.Equal(2, History.Count)

        Assert.True(DB.DeleteHistorySelectedItems(New List(Of Guid) From {guidV2}))
        History.Clear()
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        Assert.Single(History)
        ' Deleting history older than tomorrow removes every item left.
        Assert.True(DB.DeleteHistoryItems(Now.AddDays(1)))
        History.Clear()
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        Assert.Empty(History)
    End Sub

    ''' <summary>
    ''' Single throws unless exactly one group is flagged as system administrator, which the model
    ''' database is expected to provide.
    ''' </summary>
    Private Shared Function AdminGroupID(ByVal DB As clsDBAccessImpl) As Guid
        Dim Groups As New List(Of modUserGroup)
        Assert.True(DB.GetUserGroups("", Groups))
        Return Groups.Single(Function(g) g.IsSystemAdministrator).UserGroupID
    End Function

    ''' <summary>
    ''' Rights: inherited copies, an owner's full rights, rights overtaken below a category, a
    ''' user's own right row, and the guard on the last administrator group.
    ''' </summary>
    <Fact>
    Public Sub Rights_OwnerGroupSysadminInheritedAndOvertaken()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Cat As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "c", "Cat")
        Dim Readers As New modUserGroup With {.UserGroup = "Readers", .Remarks = ""}
        Assert.True(DB.CreateUserGroup(Readers))
        Dim Anna As modUser = NewUser(DB, "Anna")
        Assert.True(DB.AddUserGroupToThisUser(Anna.TS_User_UserID, Readers.UserGroupID))
        ' Readers get read-only rights on the category.
        Dim Right As New modAuthorization With {.RecordID = Cat.RecordID, .UserGroupID = Readers.UserGroupID, .AuthorizationRead = True}
        Assert.True(DB.AddAuthorization(Right))

        ' inherited on create: the new entry takes the rights of its category (as CreateNewEntry does)
        Dim Entry As modKnowHowItem = NewEntry(DB, Cat.RecordID, "k", "Entry")
        Dim CatRights As New List(Of modAuthorization)
        Assert.True(DB.GetAuthorization(Cat.RecordID, CatRights))
        ' Each category right is copied to the entry with a new AuthorizationID, so the two rows
        ' stay separate.
        For Each Auth As modAuthorization In CatRights
            Auth.RecordID = Entry.RecordID
            Auth.AuthorizationID = Guid.NewGuid
            Assert.True(DB.AddAuthorization(Auth))
        Next

        Dim DBAnna As clsDBAccessImpl = Connect(NewEnvironment(), "Anna", "pw")
        Dim Max As New modAuthorization
        ' GetMaxAuthorization combines the rights the logged-in user has on the record. Here that
        ' is read without edit.
        Assert.True(DBAnna.GetMaxAuthorization(Entry.RecordID, Max))
        Assert.True(Max.AuthorizationRead)
        Assert.False(Max.AuthorizationEdit)
        ' The creator of an entry gets full rights on it, both on the returned item and when an
        ' administrator asks.
        Dim Own As modKnowHowItem = NewEntry(DBAnna, Cat.RecordID, "k", "Mine")
        Assert.True(Own.MaxAuthorization.AuthorizationFull)
        Assert.True(DB.GetMaxAuthorization(Own.RecordID, Max))
        Assert.True(Max.AuthorizationFull)

        ' save rights, overtake them below the category, remove
        Assert.True(DB.SaveAuthorization(Right.AuthorizationID, False, False, True, False, True, False))
        Dim NewRights As New List(Of modAuthorization) From {New modAuthorization With {.UserGroupID = Readers.UserGroupID, .AuthorizationRead = True, .AuthorizationEdit = True}}
        ' Overtaking gives records below the category the new list: Readers now may edit the
        ' entry, and the entry holds exactly one Readers right.
        Assert.True(DB.OvertakeAuthorization(Cat.RecordID, NewRights))
        Max = New modAuthorization
        Assert.True(DBAnna.GetMaxAuthorization(Entry.RecordID, Max))
        Assert.True(Max.AuthorizationEdit)
        Dim EntryRights As New List(Of modAuthorization)
        Assert.True(DB.GetAuthorization(Entry.RecordID, EntryRights))
        Assert.Equal("Readers", EntryRights.Single().UserGroup)
        ' Removing that one right takes read access away from the Readers member.
        Assert.True(DB.RemoveAuthorization(EntryRights.Single().AuthorizationID))
        Max = New modAuthorization
        Assert.True(DBAnna.GetMaxAuthorization(Entry.RecordID, Max))
        Assert.False(Max.AuthorizationRead)

        ' a user in no group gets the rights of his own row, and full rights on what he owns
        Dim Bob As modUser = NewUser(DB, "Bob")
        Assert.True(DB.AddAuthorization(New modAuthorization With {.RecordID = Entry.RecordID, .UserID = Bob.TS_User_UserID, .AuthorizationRead = True}))
        Dim DBBob As clsDBAccessImpl = Connect(NewEnvironment(), "Bob", "pw")
        ' This user belongs to no group, so the read right below can only come from the row tied
        ' to the user's ID.
        Assert.Empty(DBBob.LogedInUser.UserGroups)
        Assert.True(DBBob.GetMaxAuthorization(Entry.RecordID, Max))
        Assert.True(Max.AuthorizationRead)
        ' An entry this user creates returns full rights, as for the group member above.
        Assert.True(DBBob.GetMaxAuthorization(NewEntry(DBBob, Cat.RecordID, "k", "Bob's").RecordID, Max))
        Assert.True(Max.AuthorizationFull)

        ' the last system administrator group stays on a record
        Dim AdminRight As New modAuthorization With {.RecordID = Cat.RecordID, .UserGroupID = AdminGroupID(DB), .AuthorizationFull = True}
        Assert.True(DB.AddAuthorization(AdminRight))
        ' Removing the administrator group's right from the category is refused, while removing
        ' the Readers right is allowed.
        Assert.False(DB.CheckIfRemoveAuthorizationIsAllowed(Cat.RecordID, AdminGroupID(DB)))
        Assert.True(DB.CheckIfRemoveAuthorizationIsAllowed(Cat.RecordID, Readers.UserGroupID))
    End Sub

    ''' <summary>
    ''' Saves of user and group are read back, membership is added and removed, and a user is
    ''' deleted while records they own remain.
    ''' </summary>
    <Fact>
    Public Sub UsersAndGroups_CreateEditDeleteMembership()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Anna As modUser = NewUser(DB, "Anna")
        Anna.TS_User_UserRemarks = "edited"
        Assert.True(DB.SaveUser(Anna))
        Dim Group As New modUserGroup With {.UserGroup = "Team", .Remarks = "r"}
        Assert.True(DB.CreateUserGroup(Group))
        Group.Remarks = "r2"
        Assert.True(DB.SaveUserGroup(Group))
        Assert.True(DB.AddUserGroupToThisUser(Anna.TS_User_UserID, Group.UserGroupID))

        Dim ReadUser As New modUser
        Assert.True(DB.GetUsers(Anna.TS_User_UserID, ReadUser))
        Assert.Equal("edited", ReadUser.TS_User_UserRemarks)
        Dim Members As New List(Of modUser)
        ' GetUsers given a group ID lists the members of that group.
        Assert.True(DB.GetUsers(Group.UserGroupID, Members))
        Assert.Equal({"Anna"}, Members.Select(Function(u) u.TS_User_UserName).ToArray())
        Dim ReadGroup As New modUserGroup
        Assert.True(DB.GetUserGroups(Group.UserGroupID, ReadGroup))
        Assert.Equal("r2", ReadGroup.Remarks)

        Assert.True(DB.RemoveUserGroupOfThisUser(Anna.TS_User_UserID, Group.UserGroupID))
        Members.Clear()
        Assert.True(DB.GetUsers(Group.UserGroupID, Members))
        Assert.Empty(Members)
        ' The user creates an entry through their own connection before being deleted.
        Dim Entry As modKnowHowItem = NewEntry(Connect(NewEnvironment(), "Anna", "pw"), DB.Desktop.RecordID, "k", "Hers")
        Assert.True(DB.DeleteUser(Anna.TS_User_UserID))
        Assert.True(DB.DeleteUserGroup(Group.UserGroupID))
        Dim Users As New List(Of modUser)
        Assert.True(DB.GetUsers("Anna", Users))
        Assert.Empty(Users)
        ' After the deletion, the entry's owner name is SysAdmin.
        Assert.Equal(SYSADMIN, Read(DB, Entry.RecordID).UserName)
    End Sub

    ''' <summary>
    ''' Menu rights of a single user. The first argument False selects the user and not a group, and
    ''' each row gets a fresh GUID.
    ''' </summary>
    <Fact>
    Public Sub MenuRights_SavedReadDeleted()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Anna As modUser = NewUser(DB, "Anna")
        Assert.True(DB.AddAuthorisationForThisUserOrGroup(False, Anna.TS_User_UserID, Guid.NewGuid, clsMain.MNU_EDIT_ID, False, "Menue"))
        Assert.True(DB.AddAuthorisationForThisUserOrGroup(False, Anna.TS_User_UserID, Guid.NewGuid, clsMain.MNU_FILE_SAVE_RECORD_ID, True, "Menue"))
        Dim AppAuth As New Dictionary(Of Integer, modAppAuth)
        ' GetAppAuthUser keys the rights by menu ID, and the Authorized flag follows the boolean
        ' given when each was added.
        Assert.True(DB.GetAppAuthUser(AppAuth, Anna.TS_User_UserID))
        Assert.False(AppAuth(clsMain.MNU_EDIT_ID).Authorized)
        Assert.True(AppAuth(clsMain.MNU_FILE_SAVE_RECORD_ID).Authorized)
        ' One call deletes every menu right of the user.
        Assert.True(DB.DeleteAppAuthOfUserOrGroup(False, Anna.TS_User_UserID))
        AppAuth.Clear()
        Assert.True(DB.GetAppAuthUser(AppAuth, Anna.TS_User_UserID))
        Assert.Empty(AppAuth)
    End Sub

    ''' <summary>
    ''' A binned record never appears in the results. A category's own title matches, as "tools"
    ''' finds Tools.
    ''' </summary>
    <Fact>
    Public Sub Search_TitleAndOrPathRecycleBinAndDemoLimit()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        Dim Cat As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "c", "Tools")
        NewEntry(DB, Cat.RecordID, "k", "Hammer", "nail wood")
        NewEntry(DB, Cat.RecordID, "k", "Saw", "wood")
        Dim Binned As modKnowHowItem = NewEntry(DB, DB.Desktop.RecordID, "k", "Old hammer", "nail")
        Assert.True(DB.MoveRecordsToRecycledBin(New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Binned.RecordID, .RecordType = "k"}}))

        ' "hammer" matches without case, and "Old hammer" is left out because it is in the bin.
        Assert.Equal({"Hammer"}, Search(DB, "hammer").ToArray())
        Assert.Equal({"Hammer", "Saw"}, Search(DB, "wood").ToArray())
        ' With the title-only flag, "wood" finds nothing, since that word appears only in the
        ' text.
        Assert.Empty(Search(DB, "wood", True))
        Assert.Equal({"Hammer"}, Search(DB, "nail wood", False, 0).ToArray())
        Assert.Equal({"Hammer", "Saw"}, Search(DB, "nail saw", False, 1).ToArray())
        ' A leading double quote in the search text still finds Hammer.
        Assert.Equal({"Hammer"}, Search(DB, """nail").ToArray())
        Assert.Equal({"Hammer", "Saw", "Tools"}, Search(DB, "tools").ToArray())

        ' The count equals the three records the test made that are not in the bin.
        Assert.Equal(3, DB.GetAmountRecordsForLicense())
    End Sub

    ''' <summary>
    ''' The search list shows 30 results without a licence unless the edition is Free (the rule of
    ''' frmMain.6), and says so in a message.
    ''' </summary>
    <Fact>
    Public Sub Search_DemoShowsOnly30Results()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        ' 32 entries are made, two more than the cut-off of 30.
        For i As Integer = 1 To 32
            NewEntry(DB, DB.Desktop.RecordID, "k", "Note " & i)
        Next
        ' LType and VType are shared fields of clsMain, so they are restored in Finally whatever
        ' the outcome.
        Dim iOldLType As Integer = clsMain.LType, iOldVType As Integer = clsMain.VType
        Try
            ' Each row is the licence type, the edition and the row count expected. Only the demo
            ' licence with the Home edition is cut to 30.
            For Each Licence As Integer() In {New Integer() {clsMain.LI_TYPE_DEM, clsMain.VERSION_TYPE_HOME, 30}, New Integer() {clsMain.LI_TYPE_DEM, clsMain.VERSION_TYPE_FREE, 32}, _
                                              New Integer() {clsMain.LI_TYPE_FUL, clsMain.VERSION_TYPE_ENTERPRISE, 32}}
                clsMain.LType = Licence(0)
                clsMain.VType = Licence(1)
                Dim frmList As New View.Forms.frmListView(DB, DB, Nothing)
                frmList.FillListView(New modKnowHowSearchForItem With {.SearchText = "note", .SearchOnlyInRecords = False})
                ' lstListView is not public, so reflection reads it to count the rows.
                Dim List As ListView = GetType(View.Forms.frmListView).GetProperty("lstListView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmList, Nothing)
                Assert.Equal(Licence(2), List.Items.Count)
                ' A cut list shows one message box, which the timer records. Clearing the record
                ' here keeps DisposeTest's Assert.Empty from failing the test.
                Assert.Equal(If(Licence(2) = 30, 1, 0), m_Messages.Count)
                m_Messages.Clear()
                frmList.Dispose()
            Next
        Finally
            clsMain.LType = iOldLType
            clsMain.VType = iOldVType
        End Try
    End Sub

    <Fact>
    Public Sub UserOptionsAndLayouts_SavedAndReadBack()
        Dim DB As clsDBAccessImpl = Connect(NewEnvironment(), SYSADMIN)
        DB.SaveDockingLayout("docking-layout")
        DB.SaveCommandBarsLayout("bars-layout")
        ' The values map onto the user row as follows: True becomes MarkLinks, 3 the GUI surface,
        ' 5 the docking design, False LunaColors, and the last True ShowRecordAfterEnterPressed.
        Assert.True(DB.SaveOptions("English", True, 3, 5, False, True))
        ' Among these, the column orders and widths of the search, link, main and history lists
        ' are given in order, then the search combine "OR" and the export and index paths.
        DB.SaveDiversMenueOptions(False, True, 2, "so", "sw", "lo", "lw", "mo", "mw", "ho", "hw", True, True, False, True, "OR", 1, True, False, "c:\export", "c:\index")

        Dim User As New modUser
        ' Everything is read back through GetUsers, so each assertion checks the stored value and
        ' not the in-memory user.
        Assert.True(DB.GetUsers(DB.LogedInUser.TS_User_UserID, User))
        Assert.Equal({"docking-layout", "bars-layout"}, {User.TS_User_Design_DockingLayout, User.TS_User_Design_CommandBarsLayout})
        Assert.True(User.TS_User_Option_MarkLinks)
        Assert.Equal(3, User.TS_User_Design_GuiSurfaceID)
        Assert.Equal(5, User.TS_User_Design_DockingDesign)
        Assert.False(User.TS_User_Design_LunaColors)
        Assert.True(User.TS_User_Option_ShowRecordAfterEnterPressed)
        Assert.False(User.TS_User_Design_ShowStatusBar)
        Assert.Equal({"so", "sw", "lo", "lw", "mo", "mw", "ho", "hw"}, {User.TS_User_Design_Search_Column_Order, User.TS_User_Design_Search_Column_Width, _
                     User.TS_User_Design_LinkList_Column_Order, User.TS_User_Design_LinkList_Column_Width, User.TS_User_Design_MainList_Column_Order, _
                     User.TS_User_Design_MainList_Column_Width, User.TS_User_Design_HistList_Column_Order, User.TS_User_Design_HistList_Column_Width})
        Assert.Equal("OR", User.TS_User_Search_Combine)
        Assert.True(User.TS_User_Mark_Found_Words)
        Assert.False(User.TS_User_Search_In_Links)
        Assert.Equal("c:\export", User.TS_User_Export_Path)
        Assert.Equal("c:\index", User.TS_User_IndexServiceLocal)
    End Sub

End Class
