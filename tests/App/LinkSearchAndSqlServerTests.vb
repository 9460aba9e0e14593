Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.DB.Common
Imports KnowHowDB.DB.Sql
Imports KnowHowDB.Model.DB

''' <summary>
''' The search in linked files through the index service stand-in (Provider=MSIDXS,
''' answered from the files of a catalog folder), and a SQL Server environment (DB_TYPE 1) through
''' clsDBSqlImpl on a catalog of the SqlClient stand-in. A message box of the data layer is closed
''' by a timer and fails the test.
''' </summary>
Public Class LinkSearchAndSqlServerTests
    Inherits clsTestFolder
    Implements IDisposable

    Private Const SYSADMIN As String = "SysAdmin"
    ''' <summary>
    ''' Texts of the modal forms the timer closed; DisposeTest asserts the list is empty, so any
    ''' message box raised during a test fails it at the end.
    ''' </summary>
    Private m_Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks from the message loop, so it also runs while a modal dialog of
    ''' the data layer waits for input.
    ''' </summary>
    Private WithEvents m_tmrMessages As New Timer With {.Interval = 200, .Enabled = True}
    ''' <summary>
    ''' Every connection made through Login is kept here so that DisposeTest closes its record and
    ''' its connection.
    ''' </summary>
    Private m_Connections As New List(Of clsDBBaseImpl)
    ''' <summary>
    ''' VType is shared state of clsMain that the link search test raises to Enterprise; the value
    ''' at construction is restored in DisposeTest.
    ''' </summary>
    Private ReadOnly m_iOldVType As Integer = clsMain.VType

#Region "Helpers"

    Private Sub m_tmrMessages_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrMessages.Tick
        ' ToList takes a snapshot, because closing a form changes Application.OpenForms while it
        ' is being walked.
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If frm.Visible AndAlso frm.Modal Then
                m_Messages.Add(frm.Text & ": " & String.Join(" ", frm.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                frm.Close()
            End If
        Next
    End Sub

    Private Function AccessDB() As clsDBAccessImpl
        ' File.Copy without overwrite throws if test.khd already exists, so AccessDB can be called
        ' once per test folder; a second connection to the same file is built by hand instead.
        Dim Environment As New modEnvironment With {.DBType = clsMain.DBTypes.ACCESS, .DBDataSource = Path.Combine(m_sFolder, "test.khd"), .DBPassword = "", .ConnectionString = ""}
        File.Copy(clsMainWindowFixture.ModelDatabase(), Environment.DBDataSource)
        Dim DB As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        Assert.True(DB.SetDBConnection(Environment))
        Return DB
    End Function

    ''' <summary>A SQL Server environment as frmConfigEdit makes it (server, catalog, user, password).</summary>
    Private Shared Function SqlServerDB(ByVal sServer As String, ByVal sCatalog As String) As clsDBSqlImpl
        ' The server and catalog name a folder and a .khd file below KNOWHOWDB_SQLSERVER_DIR; the
        ' second test shows the match ignores case ("srv", "knowhow" open SRV/KnowHow.khd).
        Dim Environment As New modEnvironment With {.DBType = clsMain.DBTypes.SQLSERVER, .DBDataSource = sServer, .DBInitialCatalog = sCatalog, .DBUserID = "sa", .DBPassword = "pw", .ConnectionString = ""}
        Dim DB As clsDBSqlImpl = clsDBSqlImpl.GetInstance()
        Assert.True(DB.SetDBConnection(Environment))
        Return DB
    End Function

    Private Function Login(Of T As clsDBBaseImpl)(ByVal DB As T, ByVal sUserName As String, Optional ByVal sPassword As String = "") As T
        ' The connection is recorded before the assertions, so it is closed in DisposeTest even
        ' when the login fails.
        m_Connections.Add(DB)
        Dim bConnected As Boolean
        Assert.True(DB.ConnectDatabase(bConnected, False))
        Assert.True(DB.UserLogin(sUserName, sPassword))
        ' The desktop must exist and be set before NewEntry, which files every new entry under
        ' DB.Desktop.RecordID.
        Assert.True(DB.CheckOrCreateDesktopAndRecyledBinInDB())
        DB.SetDesktop()
        Return DB
    End Function

    Private Shared Function NewEntry(ByVal DB As clsDBBaseImpl, ByVal sType As String, ByVal sTitle As String, Optional ByVal sText As String = "") As modKnowHowItem
        Dim Item As New modKnowHowItem
        ' The text is wrapped in a minimal RTF group and also passed as plain text, e.g. "one"
        ' gives "{\rtf1 one}"; MakeNewEntry fills Item, whose RecordID the tests use.
        Assert.True(DB.MakeNewEntry(Guid.Empty, DB.Desktop.RecordID, sType, sTitle, "", "{\rtf1 " & sText & "}", sText, "", Item))
        Return Item
    End Function

    Private Shared Function Search(ByVal DB As clsDBBaseImpl, ByVal sText As String, Optional ByVal iAttach As Integer = 0) As List(Of ListViewItem)
        Dim List As New ListView
        ' The ListView is never shown and only collects the hits; the test below expects
        ' AttachWordsWith 0 to need every word and 1 to accept any one.
        Assert.True(DB.FillListView(New modKnowHowSearchForItem With {.SearchText = sText, .AttachWordsWith = iAttach, .SearchOnlyInRecords = False}, List))
        Return List.Items.Cast(Of ListViewItem)().ToList()
    End Function

    Private Shared Function Titles(ByVal Items As List(Of ListViewItem)) As String()
        ' Sorted by title so comparisons do not depend on the order FillListView adds items.
        Return Items.Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray()
    End Function

    Private Sub DisposeTest() Implements IDisposable.Dispose
        For Each DB As clsDBBaseImpl In m_Connections
            DB.CloseRecord()
            DB.CloseDatabaseConnection()
        Next
        clsMain.VType = m_iOldVType
        ' The folder variables are cleared so a later test in the process does not find this
        ' test's catalogs or servers.
        Environment.SetEnvironmentVariable("KNOWHOWDB_INDEXSERVICE_DIR", Nothing)
        Environment.SetEnvironmentVariable("KNOWHOWDB_SQLSERVER_DIR", Nothing)
        m_tmrMessages.Dispose()
        MyBase.Dispose()
        ' The assertion comes after all cleanup, so a recorded message fails the test without
        ' leaving connections or the temp folder behind.
        Assert.Empty(m_Messages)
    End Sub

#End Region

    <Fact>
    Public Sub SearchInLinks_FindsEntryThroughWordOnlyInItsLinkedFile()
        Dim sCatalog As String = Path.Combine(m_sFolder, "Catalogs", "Docs")
        Directory.CreateDirectory(Path.Combine(sCatalog, "sub"))
        ' Only Notes.txt will be linked; its word "zzebra" still matches "zebra", and Other.txt
        ' holds the word without any entry linking to it.
        Dim sLinked As String = WriteFile("Catalogs/Docs/sub/Notes.txt", "The zzebra grazes.")
        WriteFile("Catalogs/Docs/Other.txt", "a zebra no entry links to")
        Dim DB As clsDBAccessImpl = Login(AccessDB(), SYSADMIN)
        Dim Entry As modKnowHowItem = NewEntry(DB, "k", "Report", "no animal here")
        Assert.True(DB.AddLink(Guid.NewGuid, Entry.RecordID, "Notes", sLinked, Guid.Empty, "", 1, clsMain.LINKTYPE_FILE_ID, "k", False))
        NewEntry(DB, "k", "Unlinked")
        ' Enterprise edition is set before searching in links; DisposeTest restores the previous
        ' VType.
        clsMain.VType = clsMain.VERSION_TYPE_ENTERPRISE
        DB.LogedInUser.TS_User_IndexServiceLocal = sCatalog

        ' option off: the word stands in no entry
        DB.LogedInUser.TS_User_Search_In_Links = False
        ' With the option off only the entries' own text is searched, and "no animal here" holds
        ' no zebra.
        Assert.Empty(Search(DB, "zebra"))

        ' option on: found through the local catalog (a folder path), marked light blue
        DB.LogedInUser.TS_User_Search_In_Links = True
        ' Mixed case words still match the lower case file text.
        Dim Found As List(Of ListViewItem) = Search(DB, "ZEBRA grazes")
        Assert.Equal({"Report"}, Titles(Found))
        Assert.Equal(Color.LightBlue, Found(0).BackColor)
        ' ListOfFoundFiles holds lower-cased paths, so the linked path is compared through LCase.
        Assert.Contains(LCase(sLinked), DB.ListOfFoundFiles)
        ' With the attach mode 0 a word found in no file ("giraffe") removes the hit, while mode 1
        ' below needs only "grazes".
        Assert.Empty(Search(DB, "zebra giraffe", 0))
        Assert.Equal({"Report"}, Titles(Search(DB, "giraffe grazes", 1)))

        ' a user without the read right on the entry does not find it through its link
        Dim Anna As New modUser With {.TS_User_UserName = "Anna", .TS_User_UserPassword = "pw", .TS_User_UserLanguage = "English", .TS_User_UserRemarks = ""}
        Assert.True(DB.CreateUser(Anna))
        Dim DBAnna As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        ' A second connection on the same database file is needed to log in as another user.
        Assert.True(DBAnna.SetDBConnection(New modEnvironment With {.DBType = clsMain.DBTypes.ACCESS, .DBDataSource = Path.Combine(m_sFolder, "test.khd"), .DBPassword = "", .ConnectionString = ""}))
        Login(DBAnna, "Anna", "pw")
        DBAnna.LogedInUser.TS_User_IndexServiceLocal = sCatalog
        DBAnna.LogedInUser.TS_User_Search_In_Links = True
        ' Anna's catalog finds the file, but she has no read right on Report, so the list stays
        ' empty.
        Assert.Empty(Search(DBAnna, "zebra"))


        ' the server's catalog by name, in the folder of KNOWHOWDB_INDEXSERVICE_DIR
        DB.LogedInUser.TS_User_IndexServiceLocal = ""
        Environment.SetEnvironmentVariable("KNOWHOWDB_INDEXSERVICE_DIR", Path.Combine(m_sFolder, "Catalogs"))
        DB.DBInformation.TS_System_IndexServiceServer = "Docs"
        ' With no local catalog the server catalog name "Docs" is looked up as a folder below
        ' KNOWHOWDB_INDEXSERVICE_DIR.
        Assert.Equal({"Report"}, Titles(Search(DB, "zebra")))
        ' Both files in the catalog match, yet only the entry linked to one of them is listed.
        Assert.Equal(2, DB.ListOfFoundFiles.Count)

        ' a catalog the service does not know
        Assert.False(DB.SearchInLinkFile("NoSuchCatalog", New modKnowHowSearchForItem With {.SearchText = "zebra"}, New List(Of String)))
    End Sub

    <Fact>
    Public Sub SqlServer_LoginSaveLockSearchAndRecoverHistory()
        Dim sServers As String = Path.Combine(m_sFolder, "servers")
        Directory.CreateDirectory(Path.Combine(sServers, "SRV"))
        File.Copy(clsMainWindowFixture.ModelDatabase(), Path.Combine(sServers, "SRV", "KnowHow.khd"))
        Environment.SetEnvironmentVariable("KNOWHOWDB_SQLSERVER_DIR", sServers)
        ' bConnected starts True so the next assertion proves a failed connect sets it to False.
        Dim bConnected As Boolean = True
        ' "Missing" names no .khd file in the SRV folder, and "Other" below names no server
        ' folder; both connects fail.
        Assert.False(SqlServerDB("srv", "Missing").ConnectDatabase(bConnected, False))
        Assert.False(bConnected)
        Assert.False(SqlServerDB("Other", "KnowHow").ConnectDatabase(bConnected, False))

        ' login and a saved entry (with history)
        Dim DB As clsDBSqlImpl = Login(SqlServerDB("srv", "knowhow"), SYSADMIN)
        Assert.Equal(CStr(clsMain.DBTypes.SQLSERVER), DB.DBInformation.DBType)
        Dim Entry As modKnowHowItem = NewEntry(DB, "k", "V1", "one")
        Assert.True(DB.OpenRecord(Entry.RecordID, New modKnowHowItem))
        Assert.True(DB.SaveRecord("V2", "{\rtf1 two}", "two", "", True, 100))
        ' After the two saves the history holds only the V2 state, while the record shows V3 and
        ' stays locked by SysAdmin.
        Assert.True(DB.SaveRecord("V3", "{\rtf1 three}", "three", "", False, 100))
        Dim Item As New modKnowHowItem
        Assert.True(DB.GetRecord(Entry.RecordID, True, True, Item))
        Assert.Equal({"V3", SYSADMIN}, {Item.Title, Item.LockingUserName})

        ' history recovery's statement: the current state copied into the history under a new ID
        Dim History As New Dictionary(Of Guid, modKnowHowItem)
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        Assert.Equal({"V2"}, History.Values.Select(Function(h) h.Title).ToArray())
        ' Recovery copies the current V3 state into the history under a new ID, with "Recoverer"
        ' as the modifying user name.
        Assert.True(DB.DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(Entry.RecordID, DB.LogedInUser.TS_User_UserID, "Recoverer"))
        History.Clear()
        Assert.True(DB.GetHistoryItems(Entry.RecordID, History))
        Assert.Equal({"V2", "V3"}, History.Values.Select(Function(h) h.Title).OrderBy(Function(t) t).ToArray())
        Assert.Equal("Recoverer", History.Values.Single(Function(h) h.Title = "V3").ModByUserName)

        ' user and group search
        Dim Anna As New modUser With {.TS_User_UserName = "Anna", .TS_User_UserPassword = "pw", .TS_User_UserLanguage = "English", .TS_User_UserRemarks = ""}
        Assert.True(DB.CreateUser(Anna))
        Dim Team As New modUserGroup With {.UserGroup = "Team", .Remarks = ""}
        Assert.True(DB.CreateUserGroup(Team))
        Assert.True(DB.AddUserGroupToThisUser(Anna.TS_User_UserID, Team.UserGroupID))
        Dim Users As New List(Of modUser)
        ' Both searches match part of a name regardless of case: "NN" finds Anna and "tea" finds
        ' Team.
        Assert.True(DB.GetUsers("NN", Users))
        Assert.Equal({"Anna"}, Users.Select(Function(u) u.TS_User_UserName).ToArray())
        Dim Groups As New List(Of modUserGroup)
        Assert.True(DB.GetUserGroups("tea", Groups))
        Assert.Equal({"Team"}, Groups.Select(Function(g) g.UserGroup).ToArray())
        Groups.Clear()
        Assert.True(DB.GetUserGroups(Anna.TS_User_UserID, "", Groups))
        Assert.Contains("Team", Groups.Select(Function(g) g.UserGroup))

        ' record locking for moves: held 30 minutes against other users, renewed by its holder
        Dim Cat As modKnowHowItem = NewEntry(DB, "c", "Cat")
        Dim Items As New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Cat.RecordID}, New modKnowHowItemShort With {.RecordID = Entry.RecordID}}
        Assert.True(DB.DB_LockRecordsForMoving(Items, DB.LogedInUser.TS_User_UserID, SYSADMIN))
        ' A second lock by the same holder succeeds, so a holder can renew its lock.
        Assert.True(DB.DB_LockRecordsForMoving(Items, DB.LogedInUser.TS_User_UserID, SYSADMIN))
        Dim DBAnna As clsDBSqlImpl = Login(SqlServerDB("SRV", "KnowHow"), "Anna", "pw")
        ' Anna is refused the lock on Cat, which SysAdmin still holds.
        Assert.False(DBAnna.DB_LockRecordsForMoving(Items.Take(1).ToList(), Anna.TS_User_UserID, "Anna"))
        Dim Drag As New List(Of modDragKnowHowItem) From {New modDragKnowHowItem With {.RecordID = Entry.RecordID, .RecordType = "k", .Title = "V2", .SourceIDBData = DB, .DragDropEffects = clsMain.DragDropEffects.Move}}
        ' The holder can move the entry; afterwards GetRecord shows Cat as its category.
        Assert.True(DB.MoveRecords(Drag, Cat.RecordID, SYSADMIN, DB.LogedInUser.TS_User_UserID))
        Assert.True(DB.GetRecord(Entry.RecordID, True, True, Item))
        Assert.Equal(Cat.RecordID, Item.CategoryID)
    End Sub

End Class
