Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Jobs of output and links in the main window (mail, files, export, import, links pane, link
''' paths), then the rules they rest on.
''' </summary>
Public Class JobsOutputTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    ''' <summary>
    ''' Creates a record under guidCategoryID through DB.MakeNewEntry and fails the test at once if
    ''' the insert is refused. The body is wrapped into a minimal RTF string, so "plan body" is
    ''' stored as "{\rtf1 plan body}" alongside the same plain text. Item is handed to MakeNewEntry
    ''' to be filled, and callers rely on its RecordID as the parent of later records.
    ''' </summary>
    Private Function NewEntry(ByVal guidCategoryID As Guid, ByVal sType As String, ByVal sTitle As String, Optional ByVal sText As String = "") As modKnowHowItem
        Dim Item As New modKnowHowItem
        Assert.True(DB.MakeNewEntry(Guid.Empty, guidCategoryID, sType, sTitle, "", "{\rtf1 " & sText & "}", sText, "", Item))
        Return Item
    End Function

    ''' <summary>
    ''' Category Docs with the entries Plan (text and a file link to notes.txt) and Memo.
    ''' </summary>
    Private ReadOnly Items As New Dictionary(Of String, modKnowHowItem)

    ''' <summary>
    ''' Builds the data most tests start from, in an order that matters. Docs must exist before its
    ''' entries, the entries before the link, and notes.txt on disk before the link points at it.
    ''' The refresh makes the tree show records written straight to the database, and expanding Docs
    ''' makes the Plan and Memo nodes reachable for ClickNode.
    ''' </summary>
    Private Sub Seed()
        ' Across these tests, "c" is passed for categories and "k" for entries. Here Docs hangs
        ' under the desktop record.
        Items("Docs") = NewEntry(DB.Desktop.RecordID, "c", "Docs")
        Items("Plan") = NewEntry(Items("Docs").RecordID, "k", "Plan", "plan body")
        Items("Memo") = NewEntry(Items("Docs").RecordID, "k", "Memo", "memo body")
        ' The mail and save tests later attach or copy this file and check its exact text.
        File.WriteAllText(Path.Combine(m_sFolder, "notes.txt"), "attached notes")
        AddLink(Items("Plan").RecordID, "notes", Path.Combine(m_sFolder, "notes.txt"))
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Node("Docs").Expand()
        DoEvents(50)
    End Sub

    ''' <summary>
    ''' Gives every link a fresh ID and the next free number, so a database whose highest link
    ''' number is 3 gets 4. A guidTo left as Nothing is Guid.Empty, which means no target record.
    ''' The type defaults to a file link.
    ''' </summary>
    Private Sub AddLink(ByVal guidRecordID As Guid, ByVal sName As String, ByVal sLocation As String, Optional ByVal iType As Integer = clsMain.LINKTYPE_FILE_ID, Optional ByVal guidTo As Guid = Nothing)
        Assert.True(DB.AddLink(Guid.NewGuid, guidRecordID, sName, sLocation, guidTo, "", DB.GetMaxLinkNumber() + 1, iType, "k", False))
    End Sub

    Private ReadOnly Property LinkList() As ListView
        Get
            ' The links pane is found by its field name in the main window, and its list view is
            ' what the user sees.
            Return Find(Of ListView)(Pane(Of Form)("m_IfrmLinks"), "lstListView")
        End Get
    End Property

    ''' <summary>
    ''' Uses the function name as the result variable, which DB.GetLinks fills for the given record.
    ''' </summary>
    Private Function Links(ByVal guidRecordID As Guid) As List(Of modLinks)
        Links = New List(Of modLinks)
        DB.GetLinks(guidRecordID, Links)
    End Function

    ''' <summary>
    ''' Lists the direct children of a category. The import tests use it to check where records
    ''' landed.
    ''' </summary>
    Private Function Children(ByVal guidCategoryID As Guid) As List(Of modKnowHowItem)
        Children = New List(Of modKnowHowItem)
        DB.GetEntriesUnderThisCategory(guidCategoryID, "", False, Children)
    End Function

    ''' <summary>
    ''' Reads one record back from the database and fails the test if it is not found.
    ''' </summary>
    Private Function Read(ByVal guidRecordID As Guid) As modKnowHowItem
        Read = New modKnowHowItem
        Assert.True(DB.GetRecord(guidRecordID, False, False, Read))
    End Function

    ''' <summary>
    ''' The mails the action writes through the Outlook stand-in, read back by its explorer.
    ''' </summary>
    Private Function Mails(ByVal Action As Action) As List(Of Outlook.MailItem)
        ' Each call uses its own folder, so .eml files left by an earlier call in the same test
        ' are never counted.
        Dim sFolder As String = Path.Combine(m_sFolder, "Mail" & Guid.NewGuid.ToString("N"))
        ' Both variables point at the same folder, so the explorer reads back exactly what the
        ' action wrote.
        Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_OUT", sFolder)
        Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_IN", sFolder)
        Try
            Action()
            ' The number of .eml files decides how many selection items are read. If the action
            ' never created the folder, the count is 0 and the list is empty.
            Dim iCount As Integer = If(Directory.Exists(sFolder), Directory.GetFiles(sFolder, "*.eml").Length, 0)
            Dim Sel As Outlook.Selection = New Outlook.Application().ActiveExplorer().Selection
            ' Outlook collections start at 1, so Range(1, iCount) asks for items 1 to iCount. With
            ' one written mail, only Sel.Item(1) is read.
            Return Enumerable.Range(1, iCount).Select(Function(i) CType(Sel.Item(i), Outlook.MailItem)).ToList()
        Finally
            ' The variables are cleared in Finally, so a failing action does not leave later tests
            ' writing mail to this folder.
            Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_OUT", Nothing)
            Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_IN", Nothing)
        End Try
    End Function

    Private Shared Function AttachmentNames(ByVal Mail As Outlook.MailItem) As String()
        ' Returns the attachment file names in collection order, so tests can compare them with an
        ' exact array.
        Return Mail.Attachments.Cast(Of Outlook.Attachment)().Select(Function(a) a.FileName).ToArray()
    End Function

    ''' <summary>
    ''' Answers the dialog after the fixture's tick has returned, so the dialogs it opens are answered.
    ''' </summary>
    Private Sub AnswerLater(ByVal sFormName As String, ByVal Action As Action(Of Form))
        ' The real work is deferred with BeginInvoke, so it runs after this answer callback has
        ' returned. Dialogs opened by the work, such as frmExportOptions opened by cmdNext, can
        ' then be answered by their own registrations.
        Answer(sFormName, Sub(frm)
            Dim bDone As Boolean = False
            ' the form is answered (kept open) on every tick until the action ends
            Dim Keep As Action = Nothing
            ' Keep refers to itself, so it has to be declared before the lambda is assigned. Each
            ' call registers a fresh answer that does nothing but register again, until bDone is
            ' set.
            Keep = Sub() Answer(sFormName, Sub(f) If Not bDone Then Keep())
            Keep()
            frm.BeginInvoke(New MethodInvoker(Sub()
                Try
                    Action(frm)
                Catch ex As Exception
                    ' The failure is kept in Messages, where the test's assertions on Messages
                    ' will show it. The form is closed if it is still open, so the command that
                    ' showed it can return instead of waiting on it.
                    Messages.Add("Answer to " & sFormName & " failed: " & ex.ToString())
                    If frm.Visible Then frm.Close()
                Finally
                    ' This is set in Finally, so the keep-alive chain ends whether the action
                    ' succeeded or threw.
                    bDone = True
                End Try
            End Sub))
        End Sub)
    End Sub

    Private Shared Sub SetText(ByVal frm As Form, ByVal sName As String, ByVal sText As String)
        ' Looks the control up by name on the form and sets its text as typing would.
        Find(Of Control)(frm, sName).Text = sText
    End Sub

    Private Shared Sub Check(ByVal frm As Form, ByVal sOption As String)
        ' Setting Checked on one radio button unchecks the others in its group, as a click would.
        Find(Of RadioButton)(frm, sOption).Checked = True
    End Sub

    ''' <summary>
    ''' frmLinksAdd filled as the user types it (media links in combo boxes), then OK.
    ''' </summary>
    Private Sub AnswerLink(ByVal sName As String, ByVal sLocation As String, Optional ByVal sDescription As String = "")
        AnswerLater("frmLinksAdd", Sub(frm)
            ' Picks the prefix of whichever name control is visible. When cboLinkName shows, the
            ' fields filled are cboLinkName and cboLocation; otherwise they are txtLinkName and
            ' txtLocation.
            Dim sBox As String = If(Find(Of Control)(frm, "cboLinkName").Visible, "cbo", "txt")
            SetText(frm, sBox & "LinkName", sName)
            SetText(frm, sBox & "Location", sLocation)
            SetText(frm, "txtDescription", sDescription)
            Press(frm, "cmdOK")
        End Sub)
    End Sub

#End Region

#Region "E-mail and files"

    ''' <summary>
    ''' The open entry is mailed as text (its link file attached after Yes) and as an
    ''' attached RTF file chosen in frmSendTo (links declined).
    ''' </summary>
    <Fact>
    Public Sub Mail_EntryAsTextAndAsAttachment()
        ' Plan is opened before the command, because the command mails the open entry.
        Start()
        Seed()
        ClickNode("Plan")
        ' Registered before Execute, so the question about adding link files is answered Yes when
        ' it appears.
        AnswerMessage("Yes")
        Dim Sent As List(Of Outlook.MailItem) = Mails(Sub() Execute(clsMain.MNU_FILE_SEND_TO_EMAIL_ID))
        Assert.Equal(1, Sent.Count)
        Assert.Equal("Plan", Sent(0).Subject)
        Assert.Contains("plan body", Sent(0).Body)
        ' The only attachment is the file behind Plan's single file link, so Yes attached nothing
        ' more.
        Assert.Equal(New String() {"notes.txt"}, AttachmentNames(Sent(0)))

        ' The second send first passes through frmSendTo, where the RTF option is chosen.
        AnswerLater("frmSendTo", Sub(frm)
            Check(frm, "optRTF")
            Press(frm, "cmdOK")
        End Sub)
        ' No declines the link files, so the RTF is the only attachment, named after the entry
        ' title.
        AnswerMessage("No")
        Sent = Mails(Sub() Execute(clsMain.MNU_FILE_SEND_TO_EMAIL_OUTLOOK_ATT_ID))
        Assert.Equal(1, Sent.Count)
        Assert.Equal("Plan", Sent(0).Subject)
        Assert.Equal(New String() {"Plan.rtf"}, AttachmentNames(Sent(0)))
        Dim sSaved As String = Path.Combine(m_sFolder, "Plan.rtf")
        ' The attachment is saved back to disk, so its content can be checked as real RTF carrying
        ' the entry text.
        Sent(0).Attachments.Cast(Of Outlook.Attachment)().Single().SaveAsFile(sSaved)
        Assert.StartsWith("{\rtf", File.ReadAllText(sSaved))
        Assert.Contains("plan body", File.ReadAllText(sSaved))
    End Sub

    ''' <summary>
    ''' The open entry is saved as the file named in the save dialog, its format taken from
    ''' the extension; its link files are copied beside it after Yes.
    ''' </summary>
    <Fact>
    Public Sub SaveAsFile_WritesFormatOfExtensionAndCopiesLinks()
        Start()
        Seed()
        ClickNode("Plan")
        ' The target folder is separate from m_sFolder, so the copied notes.txt is the copy and
        ' not the seeded original.
        Dim sOut As String = Path.Combine(m_sFolder, "out")
        Directory.CreateDirectory(sOut)
        Answer("InputBox", Sub(frm)
            ' Mono's file dialog (an unnamed form): the file name is its one editable plain combo box
            AllControls(frm).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path.Combine(sOut, "plan.html")
            AllControls(frm).OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
        End Sub)
        AnswerMessage("Yes")
        Execute(clsMain.MNU_FILE_SEND_TO_FILE_ID)
        Assert.Contains("plan body", File.ReadAllText(Path.Combine(sOut, "plan.html")))
        Assert.Equal("attached notes", File.ReadAllText(Path.Combine(sOut, "notes.txt")))
    End Sub

#End Region

#Region "Export and import"

    ''' <summary>
    ''' The open entry exported as RTF into the folder given (none at first), then kept.
    ''' </summary>
    <Fact>
    Public Sub Export_CurrentEntryAsRtf()
        Start()
        Seed()
        ClickNode("Plan")
        Dim sOut As String = Path.Combine(m_sFolder, "export")
        Directory.CreateDirectory(sOut)
        ' Inside the deferred action, cmdNext opens frmExportOptions, which the next registration
        ' answers. Only once that returns does cmdCancel close the first wizard page.
        AnswerLater("frmExport", Sub(frm)
            Assert.True(Find(Of RadioButton)(frm, "optExportCurrentRecord").Checked)
            Press(frm, "cmdNext")
            Press(frm, "cmdCancel")
        End Sub)
        AnswerLater("frmExportOptions", Sub(frm)
            ' The options page starts with an empty destination, because no export path has been
            ' kept yet.
            Assert.Equal("", Find(Of Control)(frm, "txtDestinationPath").Text)
            SetText(frm, "txtDestinationPath", sOut)
            Check(frm, "optRtf")
            Press(frm, "cmdFinish")
        End Sub)
        ' Confirms the message shown after the export.
        AnswerMessage("OK")
        Execute(clsMain.MNU_FILE_EXPORT_RECORD_ID)
        ' The exported file name begins with the title and an underscore, so exactly one
        ' Plan_*.rtf is expected.
        Assert.Contains("plan body", File.ReadAllText(Directory.GetFiles(sOut, "Plan_*.rtf").Single()))
        ' The destination is stored on the logged-in user with a trailing backslash added, so the
        ' next export starts there.
        Assert.Equal(sOut & "\", DB.LogedInUser.TS_User_Export_Path)
    End Sub

    ''' <summary>
    ''' An exported XML file imported (a missing one refused): an existing entry is
    ''' overwritten after "Yes to all", a purged one comes back in its category with its link.
    ''' </summary>
    <Fact>
    Public Sub ImportXml_OverwritesExistingAndAddsMissingEntries()
        Start()
        Seed()
        ' Target is an empty category used as the active one during the import. Zeta is created
        ' for the second round.
        Dim Target As modKnowHowItem = NewEntry(DB.Desktop.RecordID, "c", "Target")
        Dim Zeta As modKnowHowItem = NewEntry(Items("Docs").RecordID, "k", "Zeta", "zeta body")
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Dim sOut As String = Path.Combine(m_sFolder, "export")
        Directory.CreateDirectory(sOut)
        Node("Docs").Expand()
        Tree.SelectedNode = Node("Docs")
        ' The whole Docs subtree, with Zeta included, is selected from the tree and exported.
        AnswerLater("frmExport", Sub(frm)
            Check(frm, "optSelectFromTreeView")
            Press(frm, "cmdSelectAll")
            Press(frm, "cmdNext")
            Press(frm, "cmdCancel")
        End Sub)
        AnswerLater("frmExportOptions", Sub(frm)
            SetText(frm, "txtDestinationPath", sOut)
            Check(frm, "optKnowHowDB")
            Press(frm, "cmdFinish")
        End Sub)
        AnswerMessage("OK")
        Execute(clsMain.MNU_FILE_EXPORT_RECORD_ID)
        Dim sXml As String = Directory.GetFiles(sOut, "*.xml").Single()
        ' After the export, Memo is changed and Plan is purged for good. The import must then
        ' restore Memo's old text and recreate Plan.
        Assert.True(DB.UpdateRecord(Items("Memo").RecordID, "Memo", "{\rtf1 changed}", "changed", "", False))
        Dim Plan As New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Items("Plan").RecordID, .RecordType = "k"}}
        Assert.True(DB.MoveRecordsToRecycledBin(Plan))
        Assert.True(DB.EmptyRecycledBin(Plan))
        Execute(clsMain.MNU_VIEW_REFRESH_ID)

        ClickNode("Target")
        AnswerLater("frmImport", Sub(frm)
            Check(frm, "optXmlFile")
            ' A missing file is tried first and must be refused before the real path is entered.
            SetText(frm, "txtPath", Path.Combine(sOut, "missing.xml"))
            Press(frm, "cmdNext")
            SetText(frm, "txtPath", sXml)
            Check(frm, "optAddUnderActiveCategory")
            Press(frm, "cmdNext")
        End Sub)
        ' Answers the overwrite question with Yes to all, so every existing entry is replaced from
        ' the XML.
        Answer("frmMessageBox", Sub(frm) Press(frm, "cmdYesAll"))
        Execute(clsMain.MNU_FILE_IMPORT_RECORD_ID)
        ' Exactly two messages, in order: the refusal of the missing file, then success.
        Assert.Equal(New String() {"MsgBox: Please choose a file.", "MsgBox: The import was successful."}, Messages.ToArray())
        Messages.Clear()
        ' Memo holds its exported text again instead of "changed", and it stays in Docs.
        Assert.Contains("memo body", Read(Items("Memo").RecordID).DiversJustText)
        Assert.Equal(Items("Docs").RecordID, Read(Items("Memo").RecordID).CategoryID)
        Assert.Empty(Children(Target.RecordID))
        ' The recreated Plan is found by title under Docs, not by its old ID.
        Dim Imported As modKnowHowItem = Children(Items("Docs").RecordID).Single(Function(i) i.Title = "Plan")
        Assert.Contains("plan body", Read(Imported.RecordID).DiversJustText)
        Assert.Equal("notes", Links(Imported.RecordID).Single().LinkName)

        ' "No to all" skips every entry that exists and still brings back the missing one.
        Plan = New List(Of modKnowHowItemShort) From {New modKnowHowItemShort With {.RecordID = Zeta.RecordID, .RecordType = "k"}}
        ' Zeta is purged now, after the export, so it is the only exported entry missing from the
        ' database.
        Assert.True(DB.MoveRecordsToRecycledBin(Plan))
        Assert.True(DB.EmptyRecycledBin(Plan))
        AnswerLater("frmImport", Sub(frm)
            Check(frm, "optXmlFile")
            SetText(frm, "txtPath", sXml)
            Check(frm, "optAddUnderActiveCategory")
            Press(frm, "cmdNext")
        End Sub)
        ' No to all keeps every existing entry as it is. The purged Zeta must still come back.
        Answer("frmMessageBox", Sub(frm) Press(frm, "cmdNoAll"))
        Execute(clsMain.MNU_FILE_IMPORT_RECORD_ID)
        ' The path is valid from the start this time, so only the success message appears.
        Assert.Equal(New String() {"MsgBox: The import was successful."}, Messages.ToArray())
        Messages.Clear()
        Assert.Contains("zeta body", Read(Zeta.RecordID).DiversJustText)
    End Sub

    ''' <summary>
    ''' Files ticked in the folder tree of frmImportFiles become entries under the active
    ''' category: known formats with their text, other files as an entry with a link.
    ''' </summary>
    <Fact>
    Public Sub ImportFiles_TickedFilesBecomeEntries()
        Start()
        Seed()
        Dim sIn As String = Path.Combine(m_sFolder, "in")
        Directory.CreateDirectory(sIn)
        ' Covers a plain text file, an RTF file, and a file of another format.
        File.WriteAllText(Path.Combine(sIn, "alpha.txt"), "alpha text")
        File.WriteAllText(Path.Combine(sIn, "beta.rtf"), "{\rtf1 beta text}")
        File.WriteAllText(Path.Combine(sIn, "photo.bin"), "data")
        ClickNode("Docs")
        AnswerLater("frmImport", Sub(frm)
            Check(frm, "optFiles")
            Press(frm, "cmdNext")
        End Sub)
        AnswerLater("frmImportFiles", Sub(frm)
            ' Starts at the root node tagged "/" and walks one node per path segment. A folder
            ' such as /tmp/x/in is reached through tmp, x and in.
            Dim tn As TreeNode = Find(Of TreeView)(frm, "TreeView1").Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag) = "/")
            For Each sPart As String In sIn.Split("/"c).Where(Function(s) s <> "")
                tn.Expand()
                tn = tn.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = sPart)
            Next
            tn.Expand()
            ' Ticks the folder node that holds the three files.
            tn.Checked = True
            Check(frm, "optAddUnderActiveCategory")
            Check(frm, "optImportKnownFormatAndLinkOther")
            Press(frm, "cmdImport")
        End Sub)
        AnswerMessage("OK")
        Execute(clsMain.MNU_FILE_IMPORT_RECORD_ID)
        Dim InDocs As List(Of modKnowHowItem) = Children(Items("Docs").RecordID)
        ' Five children: Plan and Memo from Seed, plus the three imported files.
        Assert.Equal(5, InDocs.Count)
        ' The binary file becomes an entry whose single link points at the file. Its title is
        ' matched only by its start.
        Assert.EndsWith("photo.bin", Links(InDocs.Single(Function(i) i.Title.StartsWith("photo")).RecordID).Single().Location)
        Assert.Contains("alpha text", Read(InDocs.First(Function(i) i.Title = "alpha").RecordID).DiversJustText)
        Assert.Contains("beta text", Read(InDocs.First(Function(i) i.Title = "beta").RecordID).DiversJustText)
    End Sub

    ''' <summary>
    ''' Entries of an older KnowHowDB database (3.6: T_Divers version, T_KnowHow with four
    ''' category levels, T_Links) are imported with their categories and links.
    ''' </summary>
    <Fact>
    Public Sub ImportOldDatabase_BringsEntriesWithCategoriesAndLinks()
        Start()
        ' An empty file is written first, and the OleDb connection then opens it as the old
        ' database.
        Dim sOld As String = Path.Combine(m_sFolder, "old.mdb")
        Dim idOne As Guid = Guid.NewGuid, idTwo As Guid = Guid.NewGuid, idThree As Guid = Guid.NewGuid
        File.WriteAllBytes(sOld, New Byte() {})
        ' The connection type is looked up by name in the assembly of clsDBAccessImpl, so the test
        ' uses the same connection class as the data access code.
        Using Conn As Common.DbConnection = CType(Activator.CreateInstance(GetType(clsDBAccessImpl).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Data Source=" & sOld & ";Mode=Share Exclusive"), Common.DbConnection)
            Conn.Open()
            Dim Cmd As Common.DbCommand = Conn.CreateCommand()
            ' Each parameter is named by the count before it is added, giving @0, @1 and @2 for
            ' the three IDs. @1 is reused both as a record key and as the link's LinkID.
            For Each oValue As Object In {idOne, idTwo, idThree}
                Dim p As Common.DbParameter = Cmd.CreateParameter()
                p.ParameterName = "@" & Cmd.Parameters.Count : p.Value = oValue : Cmd.Parameters.Add(p)
            Next
            ' Three rows are inserted. The first has categories Old and Sub, the second has Old
            ' with an empty second level, and the third has Other and Sub. The link belongs to the
            ' first row, and the password is set last, after the data.
            For Each sSql As String In {"CREATE TABLE T_Divers (DataID TEXT, DataValue TEXT)", "INSERT INTO T_Divers VALUES ('DBVersion', '3.6')",
                    "CREATE TABLE T_KnowHow (KnowHowID GUID, Category1 TEXT, Category2 TEXT, Category3 TEXT, Category4 TEXT, Title TEXT, Divers TEXT, DiversJustText TEXT, SpecialText TEXT)",
                    "CREATE TABLE T_Links (LinkID GUID, KnowHowID GUID, LinkName TEXT, LinkPath TEXT, LinkToKnowHowID GUID, LinkDescription TEXT, LinkNumber INTEGER, LinkTypeID TEXT)",
                    "INSERT INTO T_KnowHow (KnowHowID, Category1, Category2, Title, Divers, DiversJustText) VALUES (@0, 'Old', 'Sub', 'Old one', '{\rtf1 one text}', 'one text'), (@1, 'Old', '', 'Old two', '{\rtf1 two text}', 'two text'), (@2, 'Other', 'Sub', 'Old three', '{\rtf1 three}', 'three')",
                    "INSERT INTO T_Links (KnowHowID, LinkID, LinkName, LinkPath, LinkNumber, LinkTypeID) VALUES (@0, @1, 'site', 'http://www.example.org', 1, 'h')",
                    "ALTER DATABASE PASSWORD old null"}
                Cmd.CommandText = sSql
                Cmd.ExecuteNonQuery()
            Next
        End Using
        Dim Target As modKnowHowItem = NewEntry(DB.Desktop.RecordID, "c", "Target")
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        ClickNode("Target")
        AnswerLater("frmImport", Sub(frm)
            Check(frm, "optOldDatabase")
            SetText(frm, "txtPath", sOld)
            ' A wrong password is tried before the right one, which yields the failure messages
            ' checked below.
            SetText(frm, "txtDBPassword", "wrong")
            Press(frm, "cmdNext")
            SetText(frm, "txtDBPassword", "old")
            Press(frm, "cmdNext")
        End Sub)
        ' With categories included, every record is selected and imported, and then the form is
        ' closed with cmdAbort.
        AnswerLater("frmImportTreeView", Sub(frm)
            Check(frm, "optAddUnderActiveCategory")
            Find(Of CheckBox)(frm, "chkWithCategores").Checked = True
            Press(frm, "cmdSelectAll")
            Press(frm, "cmdImport")
            Press(frm, "cmdAbort")
        End Sub)
        Execute(clsMain.MNU_FILE_IMPORT_RECORD_ID)
        ' The first message only has to start with the password text. It is followed by the
        ' connection failure and the count of 3 imported records.
        Assert.Equal(New String() {"MsgBox: Could not connect to the database.", "MsgBox: 3 records were imported."}, Messages.Skip(1).ToArray())
        Assert.StartsWith("MsgBox: Not a valid password.", Messages(0))
        Messages.Clear()
        Dim OldCat As modKnowHowItem = Children(Target.RecordID).Single(Function(i) i.Title = "Old")
        Dim OtherCat As modKnowHowItem = Children(Target.RecordID).Single(Function(i) i.Title = "Other")
        Dim InOld As List(Of modKnowHowItem) = Children(OldCat.RecordID)
        ' Old holds "Old two" directly, because its second level is empty, and holds the category
        ' Sub for "Old one".
        Assert.Equal(New String() {"Old two", "Sub"}, InOld.Select(Function(i) i.Title).OrderBy(Function(s) s).ToArray())
        Dim One As modKnowHowItem = Children(InOld.First(Function(i) i.Title = "Sub").RecordID).Single(Function(i) i.Title = "Old one")
        Assert.Contains("one text", Read(One.RecordID).DiversJustText)
        Assert.Equal("http://www.example.org", Links(One.RecordID).Single().Location)
        ' a subcategory of the same name under another category is its own
        Assert.Equal("Old three", Children(Children(OtherCat.RecordID).Single().RecordID).Single().Title)
    End Sub

#End Region

#Region "Links"

    ''' <summary>
    ''' File, homepage, e-mail and media links added through frmLinksAdd are listed in
    ''' the links pane; one is edited, one deleted.
    ''' </summary>
    <Fact>
    Public Sub Links_AddEditDeleteThroughThePane()
        Start()
        Seed()
        ClickNode("Memo")
        ' Memo has no links after Seed, so the list starts empty.
        Assert.Equal(0, LinkList.Items.Count)
        AnswerLink("report", Path.Combine(m_sFolder, "notes.txt"))
        Execute(clsMain.MNU_INSERT_FILE_ID)
        AnswerLink("site", "http://www.example.org", "home page")
        Execute(clsMain.MNU_INSERT_HOMEPAGE_ID)
        AnswerLink("Bob", "bob@example.org")
        Execute(clsMain.MNU_INSERT_EMAIL_ID)
        AnswerLink("CD", "shelf 2")
        Execute(clsMain.MNU_INSERT_MEDIA_ID)
        Dim Stored As List(Of modLinks) = Links(Items("Memo").RecordID)
        Assert.Equal(New String() {"Bob", "CD", "report", "site"}, Stored.Select(Function(l) l.LinkName).OrderBy(Function(s) s).ToArray())
        ' The e-mail link is stored with a mailto: prefix, although it was typed without one.
        Assert.Equal("mailto:bob@example.org", Stored.First(Function(l) l.LinkName = "Bob").Location)
        Assert.Equal(clsMain.LINKTYPE_MEDIA_ID, Stored.First(Function(l) l.LinkName = "CD").TypeID)
        ' The pane shows all four new links without a refresh.
        Assert.Equal(4, LinkList.Items.Count)

        ' Selecting "site" makes it the link the edit command opens in frmLinksAdd.
        LinkList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "site").Selected = True
        AnswerLink("web site", "http://example.com", "changed")
        Execute(clsMain.MNU_EDIT_LINK_ID)
        ' The edited link is found by its new location, since its name changed too.
        Dim Edited As modLinks = Links(Items("Memo").RecordID).First(Function(l) l.Location = "http://example.com")
        Assert.Equal("web site", Edited.LinkName)
        Assert.Equal("changed", Edited.Description)

        ' The selection is cleared first, so only CD is deleted, after the Yes to the
        ' confirmation.
        LinkList.SelectedItems.Clear()
        LinkList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "CD").Selected = True
        AnswerMessage("Yes")
        Execute(clsMain.MNU_EDIT_DELETE_LINK_ID)
        Assert.Equal(3, Links(Items("Memo").RecordID).Count)
        Assert.Equal(3, LinkList.Items.Count)
    End Sub

    ''' <summary>
    ''' A chosen image link is shown in the picture pane, a missing file clears it and
    ''' opening it reports it; a link to another entry opens that entry.
    ''' </summary>
    <Fact>
    Public Sub Links_PreviewImageAndOpenLinks()
        Start()
        Seed()
        Dim sPng As String = Path.Combine(m_sFolder, "red.png")
        ' A 40×20 image, so the preview can be recognised by its width.
        Using bmp As New Bitmap(40, 20)
            bmp.Save(sPng, Imaging.ImageFormat.Png)
        End Using
        Dim Memo As Guid = Items("Memo").RecordID
        AddLink(Memo, "red", sPng)
        ' This path does not exist, to drive the missing-file branch.
        AddLink(Memo, "gone", "/nowhere/x.png")
        ' A record link carries no location, only the target record's ID.
        AddLink(Memo, "Plan", "", clsMain.LINKTYPE_KNOWHOWRECORD_ID, Items("Plan").RecordID)
        ClickNode("Memo")
        ' Clearing the selection first leaves one selected item. DoEvents lets the selection
        ' handlers update the preview before the test checks it.
        Dim Choose As Action(Of String) = Sub(sName)
            LinkList.SelectedItems.Clear()
            LinkList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = sName).Selected = True
            DoEvents(50)
        End Sub
        Dim Picture As PictureBox = Find(Of PictureBox)(Pane(Of Form)("m_IfrmPicturePreview"), "PictureBox1")
        Choose("red")
        Assert.Equal(40, Picture.Image.Width)
        Choose("gone")
        Assert.Null(Picture.Image)
        ' The double-click handler is called by name with the list as sender, as a real
        ' double-click would call it.
        Raise(Pane(Of Form)("m_IfrmLinks"), "lstListView_DoubleClick", LinkList, EventArgs.Empty)
        ' Opening the missing link gives one message that names the path.
        Assert.Equal("MsgBox: The link was not found: /nowhere/x.png", Messages.Single())
        Messages.Clear()
        Choose("Plan")
        Raise(Pane(Of Form)("m_IfrmLinks"), "lstListView_DoubleClick", LinkList, EventArgs.Empty)
        ' Opening the record link makes Plan the active record.
        Assert.Equal(Items("Plan").RecordID, DB.ActiveRecord.RecordID)
    End Sub

    ''' <summary>
    ''' Link paths found by a search are replaced in every found link.
    ''' </summary>
    <Fact>
    Public Sub ReplaceLinkPaths_ReplacesInFoundLinks()
        Start()
        Seed()
        ' Two links on two records share the prefix being searched for.
        AddLink(Items("Memo").RecordID, "share", "\\old\share\a.doc")
        AddLink(Items("Plan").RecordID, "share2", "\\old\share\b.doc")
        AnswerLater("frmReplaceLinkPath", Sub(frm)
            SetText(frm, "txtSearch", "\\old")
            Press(frm, "cmdSearch")
            ' Both links are found, so the search spans records.
            Assert.Equal(2, Find(Of ListView)(frm, "lstLinks").Items.Count)
            SetText(frm, "txtReplaceWith", "\\new")
            Check(frm, "optReplaceAll")
            ' Registered inside the action, so it answers the confirmation that cmdReplace asks
            ' for.
            AnswerMessage("Yes")
            Press(frm, "cmdReplace")
            Press(frm, "cmdClose")
        End Sub)
        Execute(clsMain.MNU_TOOLS_CHANGELINKS_ID)
        Assert.Equal("MsgBox: 2 links were changed.", Messages.Single())
        Messages.Clear()
        ' Memo has only this link. Plan also has its notes link, so its link is picked by name.
        Assert.Equal("\\new\share\a.doc", Links(Items("Memo").RecordID)(0).Location)
        Assert.Equal("\\new\share\b.doc", Links(Items("Plan").RecordID).Single(Function(l) l.LinkName = "share2").Location)
    End Sub

#End Region

#Region "Rules and error paths"

    ''' <summary>
    ''' frmLinksAdd refuses an empty name; frmExportOptions refuses a missing folder; the Business
    ''' edition offers no PDF/HTML, neither in the export options nor when saving as a file.
    ''' </summary>
    <Fact>
    Public Sub Rules_EmptyLinkNameMissingExportFolderAndFormatsByEdition()
        ' Starts in the Business edition, which the format checks below depend on.
        Start(clsMain.VERSION_TYPE_BUSINESS)
        Seed()
        ClickNode("Memo")
        ' Only a location is given. OK must leave the form open with one message, and Cancel then
        ' closes it without saving.
        AnswerLater("frmLinksAdd", Sub(frm)
            SetText(frm, "txtLocation", "http://www.example.org")
            Press(frm, "cmdOK")
            Assert.True(frm.Visible)
            Press(frm, "cmdCancel")
        End Sub)
        Execute(clsMain.MNU_INSERT_HOMEPAGE_ID)
        Assert.Single(Messages)
        Messages.Clear()
        Assert.Empty(Links(Items("Memo").RecordID))

        ' The default export choice is kept, and the next page is reached directly.
        AnswerLater("frmExport", Sub(frm) Press(frm, "cmdNext"))
        AnswerLater("frmExportOptions", Sub(frm)
            Assert.False(Find(Of RadioButton)(frm, "optPdf").Visible)
            Assert.False(Find(Of RadioButton)(frm, "optHtml").Visible)
            Assert.True(Find(Of RadioButton)(frm, "optRtf").Visible)
            ' A folder that does not exist is refused: the form stays open with one message, and
            ' cmdAbort leaves it.
            SetText(frm, "txtDestinationPath", Path.Combine(m_sFolder, "nowhere"))
            Press(frm, "cmdFinish")
            Assert.True(frm.Visible)
            Press(frm, "cmdAbort")
        End Sub)
        Execute(clsMain.MNU_FILE_EXPORT_RECORD_ID)
        Assert.Single(Messages)
        Messages.Clear()

        ' Collects every item of the list-only combo boxes in the save dialog, which include the
        ' file type choices. The dialog is then closed without saving.
        Dim Offered As String = ""
        Answer("InputBox", Sub(frm)
            Offered = String.Join(" ", AllControls(frm).OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectMany(Function(c) c.Items.Cast(Of Object)()))
            frm.Close()
        End Sub)
        Execute(clsMain.MNU_FILE_SEND_TO_FILE_ID)
        ' RTF is offered and PDF is not, matching the export options above.
        Assert.Contains("(*.rtf)", Offered)
        Assert.DoesNotContain("(*.pdf)", Offered)
    End Sub

#End Region

End Class
