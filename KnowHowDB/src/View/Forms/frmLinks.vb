Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface

Namespace View.Forms
''' <summary>
''' Links pane: the links (files, other records, web pages, mail addresses, media) of the active
''' record. Add, edit and delete go through frmLinksAdd and are blocked while the list is
''' read-only; opening a link is always allowed. A selected picture file is shown in the picture
''' pane.
''' </summary>
Public Class frmLinks
    Inherits System.Windows.Forms.Form
    Implements I_frmLinks

#Region " Member Variables "

    ''' <summary>
    ''' The error logger and the language texts are fetched once in the constructor. Every Catch in
    ''' this form writes to m_ILogError, which is assigned before FormLoad can fail.
    ''' </summary>
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    ''' <summary>
    ''' Data access, the system settings (link folder, user layout) and the main window are handed
    ''' in by the constructor and kept for the form's lifetime.
    ''' </summary>
    Private m_IDBData As IDBData
    Private m_IDBSystem As IDBSystem
    Private m_IfrmMain As I_frmMain
    ''' <summary>
    ''' Stays Nothing until PutPicturePreviewInterface is called; until then, selecting a file link
    ''' shows nothing.
    ''' </summary>
    Private m_IfrmPicturePreview As I_frmPicturePreview

    ''' <summary>
    ''' The record whose links are listed. Guid.Empty means no record: FillLinks then leaves the
    ''' list empty and AddLink refuses.
    ''' </summary>
    Private m_guidActiveRecordID As Guid

    ''' <summary>
    ''' Set on Shift KeyDown and cleared on Shift KeyUp, so the KeyUp of F10 can tell Shift+F10 from
    ''' a plain F10.
    ''' </summary>
    Private m_bShiftKeyPressed As Boolean = False
    ''' <summary>
    ''' Blocks add, edit, delete and the popup. Opening a link, F5 and selection keep working.
    ''' </summary>
    Private m_bListViewReadOnly As Boolean = False
    ''' <summary>
    ''' Guards SetColumnOrder so the saved layout is applied on the first paint only and later
    ''' repaints do not undo the user's column changes.
    ''' </summary>
    Private m_bColumnOrderSet As Boolean = False

    ''' <summary>
    ''' Designer column order; the saved order and widths use the same order.
    ''' </summary>
    Private Const COL_LISTVIEW_COLUMN_INDEX_NAME As Short = 0
    Private Const COL_LISTVIEW_COLUMN_INDEX_LOCATION As Short = 1
    Private Const COL_LISTVIEW_COLUMN_INDEX_DESCRIPTION As Short = 2
    Private Const COL_LISTVIEW_COLUMN_INDEX_NUMBER As Short = 3

    ''' <summary>
    ''' Text IDs in the language file under this form's name.
    ''' </summary>
    Private Const i_frm_TEXT_ID As Short = 0
    Private Const i_lch_NAME_ID As Short = 1
    Private Const i_lch_LOCATION_ID As Short = 2
    Private Const i_lch_DESCRIPTION_ID As Short = 3
    Private Const i_lch_NUMBER_ID As Short = 4
    ''' <summary>
    ''' IDs 5 and 6 are message texts for the delete question and the missing-file notice, not
    ''' captions.
    ''' </summary>
    Private Const i_msg_DELETE_LINKS As Short = 5
    Private Const i_msg_LINK_NOT_FOUND As Short = 6

#End Region

#Region " Constructor "

    ''' <summary>
    ''' FormLoad runs inside the constructor, so captions and docking are set before the caller
    ''' shows the form.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByRef IfrmMain As I_frmMain)
        MyBase.New()

        '// Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_IfrmMain = IfrmMain

        ' When clsMain.ApplicationIcon is Nothing, the designer icon stays.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        Call FormLoad()
    End Sub

#End Region

#Region " Forms / Controls "

    Private Sub FormLoad()
        Try
            Call SetLanguageText()
            ' Filling the form with the list makes the pane consist of the list view alone.
            Me.lstListView.Dock = DockStyle.Fill
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FormLoad", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' Each caption is looked up by form name and text ID. If a lookup throws, the Catch
            ' leaves the remaining captions at their designer texts.
            Me.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_frm_TEXT_ID)
            Me.lchName.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_NAME_ID)
            Me.lchLocation.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_LOCATION_ID)
            Me.lchDescription.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_DESCRIPTION_ID)
            Me.lchNumber.Text = m_ILanguages.GetLanguageText(MyBase.Name, i_lch_NUMBER_ID)
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetLanguageText", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The saved layout is applied once, on the first paint, like the other list panes.
    ''' </summary>
    Private Sub frmLinks_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' The flag is set after SetColumnOrder returns, and SetColumnOrder catches its own
            ' errors, so even an unreadable saved setting is tried only once.
            If m_bColumnOrderSet = False Then
                Call SetColumnOrder()
                m_bColumnOrderSet = True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "frmLinks_Paint", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstListView.DoubleClick
        Try
            ' Double click and Enter both go to OpenSelectedLink, which ignores anything but a
            ' single selection.
            Call OpenSelectedLink()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_DoubleClick", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyDown
        Try
            ' Only Shift is tracked on KeyDown; every other key acts on KeyUp.
            If e.KeyCode = Keys.ShiftKey Then m_bShiftKeyPressed = True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_KeyDown", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstListView.KeyUp
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    Call OpenSelectedLink()
                Case Keys.F5
                    ' F5 reloads the active record's links with FillLinks' defaults, so any search
                    ' highlighting is dropped.
                    Call FillLinks()
                Case Keys.Delete
                    ' Delete asks for confirmation inside DeleteSelectedLinks and does nothing
                    ' while the list is read-only.
                    Call DeleteSelectedLinks()
                Case Keys.ShiftKey
                    ' Releasing Shift clears the flag. If focus leaves the list while Shift is
                    ' held, the flag stays set until the next Shift KeyUp here.
                    m_bShiftKeyPressed = False
                Case Keys.F10
                    ' Shift+F10 opens the same popup as a right click.
                    If m_bShiftKeyPressed = True And m_bListViewReadOnly = False Then
                        m_IfrmMain.ShowPopUpLinks()
                    End If
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_KeyUp", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstListView.MouseClick
        Try
            ' The main window builds and shows the popup; this pane only asks for it, and not
            ' while read-only.
            If e.Button = Windows.Forms.MouseButtons.Right And m_bListViewReadOnly = False Then
                m_IfrmMain.ShowPopUpLinks()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_MouseClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A right click on empty space still offers the add items of the popup.
    ''' </summary>
    Private Sub lstListView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstListView.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right And m_bListViewReadOnly = False Then
                ' The popup opens here only when no item lies under the pointer, so a right click
                ' on an item, already handled by MouseClick, does not open it a second time.
                If Me.lstListView.GetItemAt(e.X, e.Y) Is Nothing Then m_IfrmMain.ShowPopUpLinks()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_MouseUp", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A selected picture file is shown in the picture pane; other links leave it as it is.
    ''' </summary>
    Private Sub lstListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstListView.SelectedIndexChanged
        Try
            ' A multi-selection, or a picture pane not yet set, leaves the preview unchanged.
            If Me.lstListView.SelectedItems.Count = 1 And Not m_IfrmPicturePreview Is Nothing Then
                Dim oLink As modLinks = CType(Me.lstListView.SelectedItems(0).Tag, modLinks)
                ' Only the type ID is checked, so the resolved path of every file link is passed
                ' on, whatever its extension.
                If oLink.TypeID = clsMain.LINKTYPE_FILE_ID Then
                    ' Opening a record leaves the picture pane inactive; a chosen file link wakes it.
                    m_IfrmPicturePreview.SetFormActive()
                    ' GetLinkPath turns a relative "..\" location into a full path before the pane
                    ' receives it.
                    m_IfrmPicturePreview.ShowPicture(GetLinkPath(oLink))
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "lstListView_SelectedIndexChanged", , , m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Setting the ID does not reload the list; the caller must call FillLinks afterwards.
    ''' </summary>
    Public Property ActiveRecordID() As Guid Implements I_frmLinks.ActiveRecordID
        Get
            Return m_guidActiveRecordID
        End Get
        Set(ByVal value As Guid)
            m_guidActiveRecordID = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the links of the active record. With bSearchInLinks the files that the last search
    ''' found in linked files are shown bold.
    ''' </summary>
    Public Sub FillLinks(Optional ByVal bSearchInLinks As Boolean = False, Optional ByRef KnowHowSearchForItem As modKnowHowSearchForItem = Nothing) Implements I_frmLinks.FillLinks
        Try
            Dim Links As New List(Of modLinks)
            ' The list is cleared first, so with no record or a failed GetLinks it stays empty
            ' instead of showing the previous record's links.
            Me.lstListView.Items.Clear()
            If m_guidActiveRecordID = Guid.Empty Then Exit Sub
            ' GetLinks fills the passed list; False ends the fill with nothing shown.
            If m_IDBData.GetLinks(m_guidActiveRecordID, Links) = False Then Exit Sub

            Dim FoundFiles As List(Of String) = Nothing
            ' Highlighting needs both the flag and a non-empty search text. Otherwise FoundFiles
            ' stays Nothing and no item is compared.
            If bSearchInLinks And Not KnowHowSearchForItem Is Nothing Then
                ' These are the file paths that the last search in linked files left in IDBData.
                If KnowHowSearchForItem.SearchText <> "" Then FoundFiles = m_IDBData.ListOfFoundFiles
            End If

            ' BeginUpdate suppresses redraws while the items are added, and EndUpdate repaints
            ' once.
            Me.lstListView.BeginUpdate()
            For Each oLink As modLinks In Links
                ' The item text is the link name, and Tag holds the whole modLinks object. Every
                ' other method reads the link back from Tag, and the subitems must follow the
                ' designer column order.
                With Me.lstListView.Items.Add(oLink.LinkName)
                    .Tag = oLink
                    .SubItems.Add(oLink.Location)
                    .SubItems.Add(oLink.Description)
                    .SubItems.Add(oLink.Number.ToString)
                    If Not FoundFiles Is Nothing And oLink.TypeID = clsMain.LINKTYPE_FILE_ID Then
                        For Each sFile As String In FoundFiles
                            ' Only file names are compared, case-insensitively, so "Report.PDF" in
                            ' one folder matches "report.pdf" in another. Exit For stops at the
                            ' first hit.
                            If LCase(IO.Path.GetFileName(sFile)) = LCase(IO.Path.GetFileName(GetLinkPath(oLink))) Then
                                .Font = New Font(Me.lstListView.Font, FontStyle.Bold)
                                Exit For
                            End If
                        Next
                    End If
                End With
            Next
            Me.lstListView.EndUpdate()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FillLinks", , , m_ILogError, ex)
        End Try
    End Sub

    Public Function AddLink(ByVal LinkTypeID As Integer) As Boolean Implements I_frmLinks.AddLink
        Try
            ' While read-only or without a record, it returns False without opening the dialog.
            If m_bListViewReadOnly Or m_guidActiveRecordID = Guid.Empty Then Return False
            Dim oLink As New modLinks
            oLink.TypeID = LinkTypeID
            ' A new link's number follows the highest one; frmLinksAdd offers it again.
            oLink.Number = m_IDBData.GetMaxLinkNumber() + 1
            ' The dialog gets the new link object, the record it belongs to and the system
            ' settings. On OK the list is reloaded from the database and True is returned; any
            ' other result changes nothing here.
            Dim frm As New frmLinksAdd(m_IDBData, oLink, m_guidActiveRecordID, m_IDBSystem)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Call FillLinks()
                Return True
            End If
            Return False
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "AddLink", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function EditSelectedLink() As Boolean Implements I_frmLinks.EditSelectedLink
        Try
            ' Needs exactly one selected item and a writable list.
            If m_bListViewReadOnly Or Me.lstListView.SelectedItems.Count <> 1 Then Return False
            Dim oLink As modLinks = CType(Me.lstListView.SelectedItems(0).Tag, modLinks)
            ' A link to another record has nothing to edit in frmLinksAdd.
            If oLink.TypeID = clsMain.LINKTYPE_KNOWHOWRECORD_ID Then Return False
            ' The link object taken from Tag is handed to the dialog; on OK, FillLinks replaces
            ' every item with fresh objects.
            Dim frm As New frmLinksAdd(m_IDBData, oLink, m_guidActiveRecordID, m_IDBSystem)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Call FillLinks()
                Return True
            End If
            Return False
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "EditSelectedLink", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function DeleteSelectedLinks() As Boolean Implements I_frmLinks.DeleteSelectedLinks
        Try
            ' With no selection, or while read-only, it returns False before the question is
            ' asked.
            If m_bListViewReadOnly Or Me.lstListView.SelectedItems.Count = 0 Then Return False
            ' Any answer but Yes cancels the deletion.
            If MsgBox(m_ILanguages.GetLanguageText(MyBase.Name, i_msg_DELETE_LINKS), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "KnowHowDB") <> MsgBoxResult.Yes Then Return False
            Dim LinkList As New List(Of Guid)
            ' The IDs are collected before FillLinks clears the list and its Tag objects.
            For Each lviLink As ListViewItem In Me.lstListView.SelectedItems
                LinkList.Add(CType(lviLink.Tag, modLinks).LinkID)
            Next
            ' The result is whatever DeleteLinks returns. The list is reloaded in either case, so
            ' it shows what the database now holds.
            DeleteSelectedLinks = m_IDBData.DeleteLinks(LinkList)
            Call FillLinks()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "DeleteSelectedLinks", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function GetAmountOfSelectedItems() As Integer Implements I_frmLinks.GetAmountOfSelectedItems
        Try
            ' Read live from the list, so a multi-selection counts every selected row.
            Return Me.lstListView.SelectedItems.Count
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetAmountOfSelectedItems", , , m_ILogError, ex)
            Return 0
        End Try
    End Function

    Public Sub PutPicturePreviewInterface(ByRef I_frmPicturePreview As I_frmPicturePreview) Implements I_frmLinks.PutPicturePreviewInterface
        Try
            ' The reference is only stored; lstListView_SelectedIndexChanged uses it from then on.
            m_IfrmPicturePreview = I_frmPicturePreview
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "PutPicturePreviewInterface", , , m_ILogError, ex)
        End Try
    End Sub

    Public Function SelectedLinkIsKnowHowEntry() As Boolean Implements I_frmLinks.SelectedLinkIsKnowHowEntry
        Try
            ' Returns False for no selection or for more than one selected link.
            If Me.lstListView.SelectedItems.Count <> 1 Then Return False
            Return CType(Me.lstListView.SelectedItems(0).Tag, modLinks).TypeID = clsMain.LINKTYPE_KNOWHOWRECORD_ID
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SelectedLinkIsKnowHowEntry", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    Public Function SetFormInactive() As Boolean Implements I_frmLinks.SetFormInactive
        Try
            ' Only the list is hidden; the form and its items stay as they are until SetFormActive
            ' shows the list again.
            Me.lstListView.Visible = False
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetFormInactive", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetFormActive() As Boolean Implements I_frmLinks.SetFormActive
        Try
            Me.lstListView.Visible = True
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetFormActive", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetListViewReadOnly() As Boolean Implements I_frmLinks.SetListViewReadOnly
        Try
            ' Only the flag changes. The items stay listed, and AddLink, EditSelectedLink,
            ' DeleteSelectedLinks and the popup handlers check the flag on their next call.
            m_bListViewReadOnly = True
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetListViewReadOnly", , , m_ILogError, ex)
        End Try
    End Function

    Public Function SetListViewReadAndWrite() As Boolean Implements I_frmLinks.SetListViewReadAndWrite
        Try
            m_bListViewReadOnly = False
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetListViewReadAndWrite", , , m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Full paths of the listed file links whose files exist, e.g. as mail attachments.
    ''' </summary>
    Public Function GetLinkPathsFromListView(ByRef LinkList As List(Of String)) As Boolean Implements I_frmLinks.GetLinkPathsFromListView
        Try
            ' Works from the listed items, so it returns the links of the last FillLinks, not a
            ' fresh database read.
            For Each lviLink As ListViewItem In Me.lstListView.Items
                Dim oLink As modLinks = CType(lviLink.Tag, modLinks)
                If oLink.TypeID = clsMain.LINKTYPE_FILE_ID Then
                    ' Only existing files are added, not folders or missing files. The caller's
                    ' list is appended to, not cleared.
                    If IO.File.Exists(GetLinkPath(oLink)) Then LinkList.Add(GetLinkPath(oLink))
                End If
            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetLinkPathsFromListView", , , m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the selected link: another record in the main window, a file, web page or mail address
    ''' with the program the system has for it.
    ''' </summary>
    Private Sub OpenSelectedLink()
        Try
            ' Does nothing unless exactly one link is selected.
            If Me.lstListView.SelectedItems.Count <> 1 Then Exit Sub
            Dim oLink As modLinks = CType(Me.lstListView.SelectedItems(0).Tag, modLinks)
            Select Case oLink.TypeID
                Case clsMain.LINKTYPE_KNOWHOWRECORD_ID
                    ' A record link opens the target record in the main window with the stored
                    ' record type and link name.
                    m_IfrmMain.OpenSelectedRecord(oLink.LinkToRecordID, oLink.RecordType, oLink.LinkName, True, True, True)
                Case clsMain.LINKTYPE_FILE_ID
                    ' A folder is accepted as well as a file. Process.Start hands the path to the
                    ' shell, which opens a file with its associated program and a folder in the
                    ' file browser.
                    If IO.File.Exists(GetLinkPath(oLink)) Or IO.Directory.Exists(GetLinkPath(oLink)) Then
                        System.Diagnostics.Process.Start(GetLinkPath(oLink))
                    Else
                        ' For a missing target the message shows the language text and the
                        ' resolved path, so the user sees where the file was expected.
                        MsgBox(m_ILanguages.GetLanguageText(MyBase.Name, i_msg_LINK_NOT_FOUND) & " " & GetLinkPath(oLink), MsgBoxStyle.Information, "KnowHowDB")
                    End If
                Case clsMain.LINKTYPE_HOMEPAGE_ID, clsMain.LINKTYPE_EMAIL_ID
                    ' Web and mail links pass Location as it stands, without GetLinkPath. Any
                    ' other type ID falls through without action.
                    System.Diagnostics.Process.Start(oLink.Location)
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "OpenSelectedLink", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A file copied into the link folder is stored as "..\RecordID\name" (IDBData.AddLink); it
    ''' lies below TS_System_LinkPath. Other locations are used as they are.
    ''' </summary>
    Private Function GetLinkPath(ByVal oLink As modLinks) As String
        Try
            ' A link without a location yields "", a path that never exists.
            If oLink.Location Is Nothing Then Return ""
            ' Only the relative form is rewritten. For example, "..\abc\plan.pdf" with
            ' TS_System_LinkPath "C:\Links" gives "C:\Links\" plus Mid from character 4, which is
            ' "C:\Links\abc\plan.pdf".
            If oLink.Location.StartsWith("..\") Then
                Dim sPath As String = m_IDBSystem.DBInformation.TS_System_LinkPath
                ' An unset link folder, or a lone backslash, falls back to the program's start
                ' folder.
                If sPath = "" Or sPath = "\" Then sPath = Application.StartupPath
                ' Makes sure exactly one backslash separates the folder from the relative rest.
                If Not sPath.EndsWith("\") Then sPath &= "\"
                Return sPath & Mid(oLink.Location, 4)
            End If
            Return oLink.Location
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "GetLinkPath", , , m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Stores the display order and the widths (designer column order) of the user, as
    ''' "0;2;1;3" and "150;250;150;60".
    ''' </summary>
    Public Sub SetLinkColumnOptions() Implements I_frmLinks.SetLinkColumnOptions
        Try
            Dim sOrder As String = ""
            Dim sWidth As String = ""
            Dim iPosition As Integer
            ' The outer loop walks display positions; for each one the inner loop finds the column
            ' shown there and appends its designer index. For example, with Number dragged to the
            ' front the DisplayIndex values are Number 0, Name 1, Location 2, Description 3, and
            ' the order string is "3;0;1;2".
            For iPosition = 0 To Me.lstListView.Columns.Count - 1
                For Each lch As ColumnHeader In Me.lstListView.Columns
                    If lch.DisplayIndex = iPosition Then
                        If sOrder <> "" Then sOrder &= ";"
                        sOrder &= lch.Index.ToString
                    End If
                Next
                If sWidth <> "" Then sWidth &= ";"
                ' Widths are read by designer index in the same pass, so width i always belongs to
                ' designer column i, whatever the display order.
                sWidth &= Me.lstListView.Columns(iPosition).Width.ToString
            Next
            ' Only the properties of the logged-in user object are set here; this method writes
            ' nothing else.
            m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Order = sOrder
            m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Width = sWidth
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetLinkColumnOptions", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the user's saved order and widths; an empty setting keeps the designer layout.
    ''' </summary>
    Private Sub SetColumnOrder()
        Try
            Dim i As Integer
            ' An empty order setting keeps the designer order.
            If m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Order <> "" Then
                Dim sOrder() As String = Split(m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Order, ";")
                ' The order is applied only when it names as many columns as the list has. Entry i
                ' is a designer index that gets display position i, the inverse of
                ' SetLinkColumnOptions, so "3;0;1;2" puts Number first.
                If sOrder.Length = Me.lstListView.Columns.Count Then
                    For i = 0 To sOrder.Length - 1
                        ' A non-numeric entry or an index out of range throws, and the Catch then
                        ' skips the widths below as well.
                        Me.lstListView.Columns(CInt(sOrder(i))).DisplayIndex = i
                    Next
                End If
            End If
            If m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Width <> "" Then
                Dim sWidth() As String = Split(m_IDBSystem.LogedInUser.TS_User_Design_LinkList_Column_Width, ";")
                ' Widths are applied by designer index for as many entries as both sides have.
                ' Extra entries are ignored, and missing ones keep the designer width.
                For i = 0 To Math.Min(sWidth.Length, Me.lstListView.Columns.Count) - 1
                    Me.lstListView.Columns(i).Width = CInt(sWidth(i))
                Next
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetColumnOrder", , , m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
