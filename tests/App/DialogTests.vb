Imports System.Reflection
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms
Imports ch.daltador.utils.Xml.Config

''' <summary>
''' The rules the dialogs of the menu commands hold themselves: password confirmation, user
''' group edit, choice of the send-to format by edition, the category picker, and which tool
''' commands frmMain enables. A message box a dialog shows is closed by a timer and recorded.
''' </summary>
Public Class DialogTests
    Inherits clsTestFolder
    Implements IDisposable

    ''' <summary>
    ''' Titles of the modal forms the timer closed, in the order it closed them. The tests count
    ''' these entries to learn how many message boxes a dialog raised.
    ''' </summary>
    Private m_Messages As New List(Of String)
    ''' <summary>
    ''' Enabled from construction, so ticks arrive during Application.DoEvents and during any modal
    ''' loop a message box runs on this thread. The handler that showed the box can then return
    ''' instead of blocking the test.
    ''' </summary>
    Private WithEvents m_tmrMessages As New Timer With {.Interval = 200, .Enabled = True}
    ''' <summary>
    ''' Opened only by the category-picker test. Dispose closes its connection when it is set, even
    ''' after a failed assertion.
    ''' </summary>
    Private m_DB As clsDBAccessImpl

#Region "Helpers"

    ''' <summary>
    ''' The open forms are copied with ToList first because Close changes Application.OpenForms
    ''' during the loop. Only forms that are both visible and modal are recorded and closed, so
    ''' dialogs the tests open with Show are left open.
    ''' </summary>
    Private Sub m_tmrMessages_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrMessages.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If frm.Visible AndAlso frm.Modal Then
                m_Messages.Add(frm.Text)
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Controls.Find with True searches all nested containers, so controls on panels or tabs are
    ''' found too. Single throws when the name matches no control or several, and CType throws when
    ''' the match is not a T.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal sName As String) As T
        Return CType(frm.Controls.Find(sName, True).Single(), T)
    End Function

    ''' <summary>
    ''' Clicks a button of the shown dialog and returns the dialog's result.
    ''' </summary>
    Private Shared Function Click(ByVal frm As Form, ByVal sButton As String) As DialogResult
        ' Reset first so the value read afterwards comes from this click alone. A handler that
        ' refuses the input leaves None, which the tests read as "the dialog stays open".
        frm.DialogResult = DialogResult.None
        Find(Of Button)(frm, sButton).PerformClick()
        ' Runs queued messages, including timer ticks that close a message box, before the result
        ' is read.
        Application.DoEvents()
        Return frm.DialogResult
    End Function

    ''' <summary>
    ''' Closes the database connection and stops the message timer before the base class's Dispose
    ''' runs.
    ''' </summary>
    Private Sub DisposeTest() Implements IDisposable.Dispose
        If Not m_DB Is Nothing Then m_DB.CloseDatabaseConnection()
        m_tmrMessages.Dispose()
        MyBase.Dispose()
    End Sub

#End Region

    <Fact>
    Public Sub UserChangePassword_NewPasswordMustBeConfirmed()
        ' The dialog writes the typed passwords into this table under OldPassword and NewPassword.
        ' If the table is still empty after a refused click, nothing was handed over.
        Dim htPassword As New Hashtable
        Using frm As New frmUserChangePassword(Nothing, htPassword)
            frm.Show()
            Find(Of TextBox)(frm, "txtOldPassword").Text = "old"
            Find(Of TextBox)(frm, "txtNewPassword").Text = "new1"
            Find(Of TextBox)(frm, "txtNewPasswordConfirm").Text = "new2"
            ' "new1" against "new2" does not match: OK is refused, one message box is recorded and
            ' the table stays empty.
            Assert.Equal(DialogResult.None, Click(frm, "cmdOK"))
            Assert.Single(m_Messages)
            Assert.Empty(htPassword)

            Find(Of TextBox)(frm, "txtNewPasswordConfirm").Text = "new1"
            ' Once the confirmation matches, the result is OK and both passwords are in the table.
            Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            Assert.Equal("old", htPassword("OldPassword"))
            Assert.Equal("new1", htPassword("NewPassword"))
            ' Still exactly one message, so the accepted click showed none.
            Assert.Single(m_Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UserGroupNewEdit_NameRequiredAndWrittenBackOnlyOnOK()
        Dim Group As New modUserGroup With {.UserGroup = "Old", .Remarks = "r"}
        Using frm As New frmUserGroupNewEdit(Group)
            frm.Show()
            Assert.Equal("Old", Find(Of TextBox)(frm, "txtUserGroup").Text)
            ' A name of spaces only counts as empty: OK is refused, one message is shown and the
            ' model keeps "Old".
            Find(Of TextBox)(frm, "txtUserGroup").Text = "   "
            Assert.Equal(DialogResult.None, Click(frm, "cmdOK"))
            Assert.Single(m_Messages)
            Assert.Equal("Old", Group.UserGroup)

            ' The accepted name is trimmed before it is written back: " Editors " becomes
            ' "Editors". The remarks are written back unchanged.
            Find(Of TextBox)(frm, "txtUserGroup").Text = " Editors "
            Find(Of TextBox)(frm, "txtRemarks").Text = "They write"
            Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            Assert.Equal("Editors", Group.UserGroup)
            Assert.Equal("They write", Group.Remarks)
        End Using
    End Sub

    <Fact>
    Public Sub SendTo_OffersTheFormatsOfTheEdition()
        ' clsMain.VType is shared state that the dialog reads when it is built. It is saved here
        ' and restored in Finally so later tests see the edition they expect.
        Dim iVType As Integer = clsMain.VType
        Try
            ' Business: no PDF and HTML; a preset PDF falls back to the first format offered (DOC).
            clsMain.VType = clsMain.VERSION_TYPE_BUSINESS
            Dim SendTo As New modSendTo With {.FileType = frmSendTo.FILETYPE_PDF}
            Using frm As New frmSendTo(SendTo)
                frm.Show()
                Assert.False(Find(Of RadioButton)(frm, "optPDF").Enabled)
                Assert.False(Find(Of RadioButton)(frm, "optHTML").Enabled)
                Assert.True(Find(Of RadioButton)(frm, "optRTF").Enabled)
                ' PDF is disabled in this edition, so the preset PDF is not kept and the result is
                ' DOC.
                Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
                Assert.Equal(frmSendTo.FILETYPE_DOC, SendTo.FileType)
            End Using

            ' Free and Home: text only.
            clsMain.VType = clsMain.VERSION_TYPE_FREE
            ' A model with no preset type; here only text is enabled, so OK hands back TXT.
            SendTo = New modSendTo
            Using frm As New frmSendTo(SendTo)
                frm.Show()
                Assert.False(Find(Of RadioButton)(frm, "optDOC").Enabled)
                Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
                Assert.Equal(frmSendTo.FILETYPE_TXT, SendTo.FileType)
            End Using

            ' Enterprise: every format; the user's choice is handed back, Cancel keeps the model.
            clsMain.VType = clsMain.VERSION_TYPE_ENTERPRISE
            SendTo = New modSendTo With {.FileType = frmSendTo.FILETYPE_HTML}
            Using frm As New frmSendTo(SendTo)
                frm.Show()
                ' The preset HTML is shown checked when every format is enabled.
                Assert.True(Find(Of RadioButton)(frm, "optHTML").Checked)
                Find(Of RadioButton)(frm, "optPDF").Checked = True
                frm.DialogResult = DialogResult.None
                ' Cancel after switching to PDF leaves the model at HTML. The form object can
                ' still be used, so OK is clicked on it next.
                Find(Of Button)(frm, "cmdCancel").PerformClick()
                Assert.Equal(frmSendTo.FILETYPE_HTML, SendTo.FileType)
                Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
                Assert.Equal(frmSendTo.FILETYPE_PDF, SendTo.FileType)
            End Using
            ' None of the three dialogs showed a message box.
            Assert.Empty(m_Messages)
        Finally
            clsMain.VType = iVType
        End Try
    End Sub

    <Fact>
    Public Sub TreeviewCategories_ChoosesOnlyCategoriesOrTheWorkspace()
        ' A database made from model.khm with one category holding one entry.
        Dim sModel As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "model.khm")
        ' When model.khm was not copied next to the test binaries, the file is taken from the
        ' application's build output, relative to the runner's base folder.
        If Not File.Exists(sModel) Then sModel = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../KnowHowDB/src/bin/Debug/model.khm")
        Dim Environment As New modEnvironment With {.EnvironmentID = "e1", .EnvironmentName = "test", .IsLocalEnvironment = True, _
                                                    .DBType = clsMain.DBTypes.ACCESS, .DBDataSource = Path.Combine(m_sFolder, "test.khd"), .DBPassword = "", .ConnectionString = ""}
        ' The test database is a copy of the model inside the base class's per-test folder, so
        ' each run starts from the same contents.
        File.Copy(sModel, Environment.DBDataSource)
        ' Kept in the field so that Dispose closes the connection even when an assertion below
        ' fails.
        m_DB = clsDBAccessImpl.GetInstance()
        Dim bConnected As Boolean
        Assert.True(m_DB.SetDBConnection(Environment))
        Assert.True(m_DB.ConnectDatabase(bConnected, False))
        Assert.True(m_DB.UserLogin("SysAdmin", ""))
        ' The desktop and recycle bin records are made sure of before SetDesktop.
        ' m_DB.Desktop.RecordID is used only after that call.
        Assert.True(m_DB.CheckOrCreateDesktopAndRecyledBinInDB())
        m_DB.SetDesktop()
        Dim Category As New modKnowHowItem, Entry As New modKnowHowItem
        ' A category "c" titled Projects is made under the workspace, then an entry "k" titled
        ' Notes under it. MakeNewEntry fills Category and Entry, which gives their record IDs.
        Assert.True(m_DB.MakeNewEntry(Guid.Empty, m_DB.Desktop.RecordID, "c", "Projects", "", "", "", "", Category))
        Assert.True(m_DB.MakeNewEntry(Guid.Empty, Category.RecordID, "k", "Notes", "", "{\rtf1 x}", "x", "", Entry))

        ' The two Boolean arguments choose the mode. (True, False) lists categories only and
        ' refuses the workspace. (False, True), used below, lists entries too and accepts the
        ' workspace. The three zeros are the same in both.
        Using frm As New frmTreeviewCategories(m_DB, 0, 0, 0, True, False)
            frm.Show()
            Dim Tree As TreeView = Find(Of TreeView)(frm, "TreeView1")
            ' The workspace is the single top-level node; Projects must be its only child with
            ' that text.
            Dim Workspace As TreeNode = Tree.Nodes.Cast(Of TreeNode)().Single()
            Dim CategoryNode As TreeNode = Workspace.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Projects")
            CategoryNode.Expand()
            ' After expanding, Notes is absent because this mode lists categories only.
            Assert.DoesNotContain(CategoryNode.Nodes.Cast(Of TreeNode)(), Function(n) n.Text = "Notes")

            ' The workspace may not be chosen here: OK is disabled and keeps the dialog open.
            Tree.SelectedNode = Workspace
            Assert.False(Find(Of Button)(frm, "cmdOK").Enabled)
            ' PerformClick does nothing on a disabled button, so the result stays None and the
            ' selection still holds Guid.Empty.
            Assert.Equal(DialogResult.None, Click(frm, "cmdOK"))
            Assert.Equal(Guid.Empty, frm.SelectedKnowHowItemShort.RecordID)

            Tree.SelectedNode = CategoryNode
            Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            ' The chosen item comes back as record ID, type "c" and title.
            Assert.Equal(Category.RecordID, frm.SelectedKnowHowItemShort.RecordID)
            Assert.Equal("c", frm.SelectedKnowHowItemShort.RecordType)
            Assert.Equal("Projects", frm.SelectedKnowHowItemShort.Title)
        End Using

        ' As new entry asks for it: entries shown too, the workspace may be chosen.
        Using frm As New frmTreeviewCategories(m_DB, 0, 0, 0, False, True)
            frm.Show()
            Dim Tree As TreeView = Find(Of TreeView)(frm, "TreeView1")
            Dim Workspace As TreeNode = Tree.Nodes.Cast(Of TreeNode)().Single()
            Dim CategoryNode As TreeNode = Workspace.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Projects")
            CategoryNode.Expand()
            ' In this mode an entry is shown but cannot be chosen: selecting Notes disables OK.
            Tree.SelectedNode = CategoryNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Notes")
            Assert.False(Find(Of Button)(frm, "cmdOK").Enabled)
            Tree.SelectedNode = Workspace
            Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            ' Choosing the workspace returns the desktop record, whose type is "d".
            Assert.Equal(m_DB.Desktop.RecordID, frm.SelectedKnowHowItemShort.RecordID)
            Assert.Equal("d", frm.SelectedKnowHowItemShort.RecordType)
        End Using
        Assert.Empty(m_Messages)
    End Sub

    <Fact>
    Public Sub Hyperlinks_InsertsALinkOfTheSelectionAndEditsItAtTheCaret()
        Using tx As New TXTextControl.TextControl
            ' Forces creation of the control before text and selection are set on it.
            tx.CreateControl()
            tx.Text = "see the site here"
            ' Start 4 with length 8 on "see the site here" selects "the site", which the dialog
            ' offers as the link text.
            tx.Selection.Start = 4
            tx.Selection.Length = 8
            Using frm As New frmHyperlinks(tx)
                frm.Show()
                Assert.Equal("the site", Find(Of TextBox)(frm, "txtText").Text)
                ' Neither an address nor a target: the dialog stays open.
                Assert.Equal(DialogResult.None, Click(frm, "cmdOK"))
                ' The refused click showed one message box. After an address is filled in, OK is
                ' accepted.
                Assert.Single(m_Messages)
                Find(Of TextBox)(frm, "txtAddress").Text = "http://example.org"
                Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            End Using
            ' One link was added and the visible text is unchanged, so the link covers the
            ' existing words.
            Assert.Equal(1, tx.HypertextLinks.Cast(Of TXTextControl.HypertextLink)().Count())
            Assert.Equal("see the site here", tx.Text)

            ' At the link the dialog edits it instead of adding one.
            tx.Selection.Start = 6
            tx.Selection.Length = 0
            Using frm As New frmHyperlinks(tx)
                frm.Show()
                Assert.Equal("http://example.org", Find(Of TextBox)(frm, "txtAddress").Text)
                Find(Of TextBox)(frm, "txtAddress").Text = "http://example.com"
                Assert.Equal(DialogResult.OK, Click(frm, "cmdOK"))
            End Using
            ' Still one link, now pointing at the new target, so the edit replaced the link rather
            ' than adding one.
            Assert.Equal(1, tx.HypertextLinks.Cast(Of TXTextControl.HypertextLink)().Count())
            Assert.Equal("http://example.com", tx.HypertextLinks.Cast(Of TXTextControl.HypertextLink)().Single().Target)
        End Using
    End Sub

    <Fact>
    Public Sub frmMain_EnablesTheToolCommands()
        ' Built with five Nothing arguments and never shown; only the enable rule is exercised.
        Dim frm As New frmMain(Nothing, Nothing, Nothing, Nothing, Nothing)
        Try
            ' Sets the private flag by reflection so the rule runs as if no entry were open.
            ' GetField returns Nothing if the field does not exist, and SetValue then throws.
            GetType(frmMain).GetField("m_bRecordIsClosed", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
            ' With that flag set, every ID in this list must be enabled. Each assertion carries
            ' the ID as its message, so a failure names the command.
            For Each iMenueID As Integer In New Integer() {1602, 1603, 1606, 1609, 1610, 1612, 1614, 1616, 1617, 1618, 1619, 1620, 1622, 1623, 1801, 1805, 1810, 1900}
                Assert.True(frm.GetEnableDisableForMenue(iMenueID, True), iMenueID.ToString)
            Next
            ' These IDs stay disabled in the same state.
            For Each iMenueID As Integer In New Integer() {1607, 1608, 1613}
                Assert.False(frm.GetEnableDisableForMenue(iMenueID, True), iMenueID.ToString)
            Next
        Finally
            ' Disposed in Finally so the form is released even when an assertion fails.
            frm.Dispose()
        End Try
    End Sub

End Class
