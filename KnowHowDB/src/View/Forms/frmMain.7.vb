' Implements part of the main form: checking whether the active record may be renamed, moving
' focus, turning mails dropped from Outlook into new records with their attachments saved as
' links, and opening, closing and listing records and categories. OpenRecord and CloseRecord
' bracket a record's life. Both release every record held by the logged-in user in the store.
' OpenRecord loads the content into TextControl1 and sets edit or read-only mode from lock and
' authorization data, while CloseRecord saves pending changes first. OpenCategory and
' ShowDeletedItems fill lstList with the same column layout, and each path hands m_iActivePanel to
' ShowCorrectPanel. Errors are logged through clsLogError rather than rethrown.
#Region "Imports"
Imports KnowHowDB.clsMain
Imports KnowHowDB.DB.Common
Imports KnowHowDB.DB.clsExeption
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Model.DB
Imports KnowHowDB.Model.DB.modSystemInfo
Imports KnowHowDB.Model.DB.modUser
Imports KnowHowDB.Model.DB.modUserGroup
Imports KnowHowDB.Model.DB.modTreeView
Imports KnowHowDB.Model.DB.modKnowHowSearchForItem
Imports KnowHowDB.Model.DB.modKnowHowItem
Imports KnowHowDB.Model.DB.modSearchItems
Imports KnowHowDB.Model.DB.modAuthorization
Imports KnowHowDB.model.enumSearchType
Imports KnowHowDB.Model.enumGeneral
Imports System.Collections.Generic
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports TXTextControl
Imports System.Environment
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports incite.modImage
Imports KnowHowDB.Control.clsMain
Imports KnowHowDB.Model.enumAuthorisation
Imports System.Windows.Forms
#End Region
Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Declaration"
    Implements View.Interface.I_frmMain_MenueClicks
    Implements View.Interface.I_frmMain_MenueVisibility
    Implements View.Interface.I_frmMain
    'Connection
    'Forms
    'Private variable

    'Same TextControl to get the width of the ruler (forms.Roulers) correct and it extends the text control

#End Region

#Region "Implements View.Interface.I_frmMain"
    ''' <summary>
    ''' Returns True only when the user may edit the active record and exactly one entry is
    ''' selected. bSelectAndBeginEditNode also decides whether the check is interactive. When False,
    ''' no message box appears and the tree is left alone, so the call works as a silent test. When
    ''' True, the tree pane is brought forward and the node is put into edit mode. On an exception
    ''' the error is logged and the function falls through to its default result, False.
    ''' </summary>
    Function CheckIfRenameAllowed(ByVal bSelectAndBeginEditNode As Boolean) As Boolean Implements View.Interface.I_frmMain.CheckIfRenameAllowed
        Try
            Dim modEnableAndExecuteItem As New modEnableAndExecuteItem
            ' Fills the item with the current selection's record ID, title and multi-selection
            ' flag, which the checks below read.
            GetActiveRecordForEnableAndExecute(modEnableAndExecuteItem)
            If CheckRecordAuthorizationEdit(modEnableAndExecuteItem.RecordID) Then
                If modEnableAndExecuteItem.MoreThanOneSelected = False Then
                    If bSelectAndBeginEditNode = True Then
                        'Show treeview
                        m_paneTreeView = AxDockingPane_frmMain.FindPane(2)
                        m_paneTreeView.Select()
                        ' Starts label editing on the record's tree node, so the rename itself
                        ' happens in the tree view.
                        m_IfrmTreeView.SearchNodeAndBeginEdit(modEnableAndExecuteItem.RecordID)
                    End If
                    Return True
                Else
                    If bSelectAndBeginEditNode = True Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 51), MsgBoxStyle.Information, "KnowHowDB") 'Sie können nicht mehr als einen Eintrag gleichzeitig bearbeiten.
                    End If
                    Return False
                End If
            Else
                If bSelectAndBeginEditNode = True Then
                    ' The localized text carries a %1 placeholder that is replaced by the record
                    ' title.
                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 50), "%1", modEnableAndExecuteItem.Title), MsgBoxStyle.Information, "KnowHowDB") 'Sie haben nicht die Berechtigung, den Eintrag zu bearbeiten.
                End If
                Return False
            End If
        Catch ex As System.Exception
            clsLogError.ErrorOccured(Me.Name, "CheckIfRenameAllowed", "", True, m_ILogError, ex)
        End Try
    End Function

#End Region

#Region "Implements independently: SetFocusToTextControl"
    ''' <summary>
    ''' With no record open the list gets focus. Otherwise any search highlight is cleared first, so
    ''' focus lands on plain text in TextControl1.
    ''' </summary>
    Sub SetFocusToFrmMain() Implements View.Interface.I_frmMain.SetFocusToFrmMain
        Try
            If m_bRecordIsClosed = True Then
                lstList.Focus()
            Else
                'remove highlight
                ClearHighlight(0)
                TextControl1.Focus()

            End If
        Catch ex As system.Exception
            clsLogError.ErrorOccured(Me.Name, "SetFocusToTextControl", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Outlook (Drop item from Outlook) -> Interface from mdiMain,Control.clsMain -> Sub: DropOutlookItem"
    ''' <summary>
    ''' The first line of the drop string holds the tab-separated column names, and each later line
    ''' is one dropped row. Row i is matched to item i of the active explorer's selection, which is
    ''' also 1-based. Only rows that cast to a mail item become new records, with subject, sender,
    ''' recipients, date and body as text and each attachment saved as a link. Failed rows are
    ''' reported through DropsFaild, and the function still returns True so the caller decides what
    ''' to show; only an unhandled exception yields False.
    ''' </summary>
    Function DropOutlookItem(ByVal DropStringFromOutlook As String, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByRef DropsFaild As List(Of String)) As Boolean Implements View.Interface.I_frmMain.DropOutlookItem
        Try
            ' Only the "c" and "d" target types accept drops; any other type shows a message and
            ' returns True with nothing stored.
            If sRecordType = "c" Or sRecordType = "d" Then
                Dim stringTab() As String, stringTabHelp() As String
                'Wert aus stringTABHelp auflösen
                Dim DropStringFromOutlookSplit() As String = DropStringFromOutlook.Split(ControlChars.Lf)
                stringTabHelp = DropStringFromOutlookSplit(0).Split(ControlChars.Tab)
                Dim oMail As Outlook.MailItem = Nothing
                Dim sStyle As String = ""
                ' A fresh off-screen text control is made for each drop; CreateControl gives it a
                ' handle, so text and formatting can be set and read without placing it on the
                ' form.
                If m_DummyTextControl IsNot Nothing Then m_DummyTextControl.Dispose()
                m_DummyTextControl = New TXTextControl.TextControl
                m_DummyTextControl.CreateControl()
                For i As Integer = 1 To DropStringFromOutlookSplit.GetUpperBound(0)
                    ' Blank lines, such as one after a trailing line feed, are skipped but keep
                    ' their index, so i still lines up with the selection position.
                    If DropStringFromOutlookSplit(i).Trim() = "" Then Continue For
                    stringTab = DropStringFromOutlookSplit(i).Split(ControlChars.Tab)
                    Dim hTable As New Hashtable 'key1: stringTabHelp     value1: stringTab
                    'Hashtable beinhaltet den Namen des Textes aus Outlook mit dem neuen Wert, damit es auch funktionertt, wenn in Outlook das Drop-Format geändert wird 
                    For i2 As Integer = 0 To stringTabHelp.Length - 1
                        hTable.Add(stringTabHelp(i2), stringTab(i2))
                    Next

                    '1. Verbindung zu Outlook aufnehmen
                    Dim oApp As Outlook.Application
                    Dim oExp As Outlook.Explorer
                    oApp = GetObject("", "Outlook.Application")
                    oExp = oApp.ActiveExplorer

                    '6. Text der Mitteilung in den Texteditor einfuegen
                    Try
                        ' The cast throws for anything that is not a mail item, which sends the
                        ' row to DropsFaild built from its fields 1, 0 and 2, so such a row needs
                        ' at least three tab-separated fields.
                        oMail = CType(oExp.Selection.Item(i), Outlook.MailItem)
                    Catch
                        'Wenn ein FOLDER abgelegt wird, hat es kein Item
                        DropsFaild.Add(stringTab(1).ToString() + " - " + stringTab(0).ToString() + " - " + stringTab(2).ToString())
                        Continue For
                    End Try

                    ' The ID is made here rather than by the store, so the same value can tie each
                    ' attachment link to the new record.
                    Dim record_id As Guid = Guid.NewGuid
                    sStyle = m_IDBSystem.DBInformation.TS_System_StandardStyle
                    ' Resets the reused control to the database standard style before the mail
                    ' text replaces its content.
                    SetTextControlText(sStyle, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, m_DummyTextControl)

                    Dim pre_text As String = "Subject: " & oMail.Subject
                    ' Each part of add_text starts with a line break, so the header fields sit on
                    ' separate lines under the subject; post_Text puts an empty line before the
                    ' body.
                    Dim add_text As String = vbCrLf & "From: " & oMail.SentOnBehalfOfName & vbCrLf & "To: " & oMail.To & vbCrLf & "CC: " & oMail.CC & vbCrLf & "Date: " & oMail.SentOn
                    Dim post_Text As String = vbCrLf & vbCrLf & oMail.Body
                    'first put the pre text in
                    m_DummyTextControl.Text = pre_text & add_text & post_Text

                    'add small text and bold to subject line
                    m_DummyTextControl.Selection.Start = 0
                    ' Selections below are offsets into the combined text. For a subject of "Hi",
                    ' pre_text is "Subject: Hi" (11 characters), so the first 11 characters become
                    ' bold.
                    m_DummyTextControl.Selection.Length = pre_text.Length
                    m_DummyTextControl.Selection.Bold = True
                    'add small text and italic to the additional text
                    m_DummyTextControl.Selection.Start = pre_text.Length
                    ' Starts right after the subject and covers add_text minus 2 characters. With
                    ' pre_text 11 long and add_text 60 long, that is positions 11 to 68, set
                    ' italic and not bold.
                    m_DummyTextControl.Selection.Length = add_text.Length - 2
                    m_DummyTextControl.Selection.Bold = False
                    m_DummyTextControl.Selection.Italic = True
                    'put the undelying hidden test
                    m_DummyTextControl.Selection.Start = pre_text.Length + add_text.Length - 2
                    m_DummyTextControl.Selection.Length = post_Text.Length

                    m_DummyTextControl.Selection.Italic = False
                    ' GetTextControlText is given sStyle and the dummy control before sStyle is
                    ' stored with the plain Text as the new record's content. A failed read or a
                    ' failed insert both list the subject as a failed drop.
                    If GetTextControlText(sStyle, m_DummyTextControl) = False Then
                        DropsFaild.Add(oMail.Subject)
                    Else
                        If m_IDBData.MakeNewEntry(record_id, guidCategoryID, "k", oMail.Subject, "", sStyle, m_DummyTextControl.Text, "", Nothing) = False Then
                            DropsFaild.Add(oMail.Subject)
                        Else
                            For Each oAttachment As Outlook.Attachment In oMail.Attachments
                                ' Attachments go to the configured link folder under a cleaned
                                ' file name. If that name already exists, a new GUID and an
                                ' underscore are prefixed (report.pdf becomes <guid>_report.pdf),
                                ' so the existing file is not overwritten.
                                Dim FullPath As String = m_IDBSystem.DBInformation.TS_System_LinkPath & GetAttachmentFileName(oAttachment.FileName)
                                If System.IO.File.Exists(FullPath) Then
                                    FullPath = m_IDBSystem.DBInformation.TS_System_LinkPath & Guid.NewGuid.ToString() & "_" & GetAttachmentFileName(oAttachment.FileName)
                                End If
                                oAttachment.SaveAsFile(FullPath)
                                ' The link keeps the attachment's original name as its display
                                ' text while pointing to the saved path.
                                If m_IDBData.AddLink(Guid.NewGuid, record_id, oAttachment.FileName, FullPath, Guid.Empty, "", 0, 1, "", False) = True Then
                                    'Add fehle in der Link Funktion zeigt auch ein MsgBox an, deshalb kommt der Add nicht in die Drops Fails
                                End If
                            Next
                        End If
                    End If
                Next
            Else
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 73), MsgBoxStyle.Information, "KnowHowDB") 'Unterkategorie wird nicht mit abgelegt
            End If


            Return True
        Catch ex As system.Exception
            clsLogError.ErrorOccured(Me.Name, "DropOutlookItem", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes an attachment name usable as a file name. Nothing becomes empty, and each character
    ''' from GetInvalidFileNameChars becomes an underscore, so "a:b?.txt" becomes "a_b_.txt". A name
    ''' that is empty, blank or only dots after trimming gets a leading underscore, so "" becomes
    ''' "_" and ".." becomes "_..".
    ''' </summary>
    Private Function GetAttachmentFileName(ByVal sFileName As String) As String
        Dim sName As String = If(sFileName, "")
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            sName = sName.Replace(c, "_"c)
        Next
        If sName.Trim().Trim("."c) = "" Then
            sName = "_" & sName
        End If
        Return sName
    End Function
#End Region

#Region "Open/Close/Category and RecycleBin"


    ''' <summary>
    ''' Creates a new entry with empty record and category IDs and record type "k"; CreateNewEntry
    ''' decides the rest.
    ''' </summary>
    Private Sub llblNewRecord_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblNewRecord.LinkClicked
        Try
            CreateNewEntry(System.Guid.Empty, System.Guid.Empty, "k", "", "", "", False)

        Catch ex As System.Exception
            clsLogError.ErrorOccured(Me.Name, "llblNewRecord_LinkClicked", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a record into the editor and sets the form's edit state. All records held by the
    ''' logged-in user are released first, so the store marks only this one as in use. A returned
    ''' record with an empty ID no longer exists and yields False, and any exception switches the
    ''' form to read-only and yields False. If the store refuses to open the record, a message is
    ''' shown and True is still returned.
    ''' </summary>
    Private Function OpenRecord(ByVal guidRecordID As Guid, ByVal bHighlightText As Boolean) As Boolean
        Try
            Dim modKnowHowItem As New modKnowHowItem
            'Dislock record, wenn record vom User geöffnet ist, aber nicht in einem mdi subform offen ist (frmKnowHow_DB).
            'Bsp. Record ist geöffnet, dann sieht man alle Reiter auf der Excel tab Datei. Dort klickt man auf einen anderen record im mdi. Wenn MDI childform geschlossen ist, 
            'z.B. History, wird durch OpenRecord der geöffnete record (vom gleichen User) wieder als "inUse" gesetzt und der RecordIsLocked = true gesetzt
            m_IDBData.DislockAllRecordsWithCurrentUser(m_IDBSystem.LogedInUser.TS_User_UserID)
            ' The store fills modKnowHowItem with the content, title, path, lock state and the
            ' other fields used below.
            If m_IDBData.OpenRecord(guidRecordID, modKnowHowItem) Then
                If modKnowHowItem.RecordID = Guid.Empty Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 56), MsgBoxStyle.Information, "KnowHowDB") 'Sorry, Record ist nicht mehr vorhanden!
                    Return False
                End If
                'Set the % value
                If m_IDBSystem.LogedInUser.TS_User_Option_OpenRecordWithPercent = True Then
                    m_I_mdiMain_Menue.PutViewPercentage(modKnowHowItem.ViewPercentage)
                    tlb_Standard_cboZoom_SelectedIndexChanged(modKnowHowItem.ViewPercentage)
                    Application.DoEvents()
                End If


                txtTitle.Text = modKnowHowItem.Title
                txtCategory.Text = modKnowHowItem.FullPath
                ' An empty Divers value means there is no stored content, so after the message the
                ' editor gets the database standard style instead.
                If modKnowHowItem.Divers = "" Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 35), MsgBoxStyle.OkOnly, "KnowHowDB")
                    With m_IDBSystem.DBInformation
                        SetTextControlText(.TS_System_StandardStyle, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, TextControl1)
                    End With
                Else
                    With modKnowHowItem
                        SetTextControlText(.Divers, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, TextControl1)
                    End With
                    'make it not empty to avoid a change between open and close
                    m_guidGetRecordIDAfterHighlight = modKnowHowItem.RecordID

                    ' Search highlighting runs only when the caller asks for it and the user's
                    ' option to mark found words is on.
                    If bHighlightText = True And m_IDBSystem.LogedInUser.TS_User_Mark_Found_Words = True Then
                        HighlightText(modKnowHowItem.RecordID)
                    End If

                End If
                'Refresh styles
                FillStylesInToolbarComboBox()

                txtSpecialText.Text = modKnowHowItem.SpecialText
                ' Records of type "t" show the special text but do not allow it to be edited.
                If modKnowHowItem.RecordType = "t" Then
                    txtSpecialText.Enabled = False
                Else
                    txtSpecialText.Enabled = True
                End If
                m_iActivePanel = 10
                ShowCorrectPanel()

                ' History and links follow the opened record. Links are filtered with the search
                ' form's current criteria and the user's search-in-links option.
                m_IfrmHistory.FillHistory(guidRecordID)
                m_IfrmLinks.ActiveRecordID = modKnowHowItem.RecordID
                Dim modKnowHowSearchForItem As New modKnowHowSearchForItem
                m_IfrmSearch.GetKnowHowSearchForItem(modKnowHowSearchForItem)
                m_IfrmLinks.FillLinks(m_IDBSystem.LogedInUser.TS_User_Search_In_Links, modKnowHowSearchForItem)


                ' Three outcomes set the form's mode. A record locked by someone else shows a
                ' message naming the locking user and time. Full or edit rights give edit mode,
                ' and both are handled the same way. Anything else gives read-only mode.
                ' m_bActiveRecordIsLocked is True exactly when the form ends in read-only mode.
                If modKnowHowItem.RecordIsLocked = True Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 39) & " " & modKnowHowItem.LockingUserName & " (Time " & modKnowHowItem.LockingDate.ToString & ")", MsgBoxStyle.Information, "KnowHowDB")

                    txtTitle.ReadOnly = True : txtSpecialText.ReadOnly = True
                    ' Read-only mode keeps the editor enabled with ReadAndSelect, so text can
                    ' still be selected. It also greys the background and makes the links and
                    ' history lists read-only.
                    TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.ReadAndSelect
                    TextControl1.BackColor = Color.FromKnownColor(KnownColor.Control)
                    m_IfrmLinks.SetListViewReadOnly()
                    m_IfrmHistory.SetListViewReadOnly()
                    m_bActiveRecordIsLocked = True
                Else
                    'Defaultwert TS_Nr_Authorization_ID = 1 wird genommen, falls Exception-> falls record noch nicht abgelegt wurde, und z.B. in Textkontrolle Daten eintran, aber nicht abgelegt hat
                    Dim modAuthorization As New modAuthorization
                    ' A failed authorization lookup falls back to the same read-only state as
                    ' missing rights.
                    If m_IDBData.GetMaxAuthorization(guidRecordID, modAuthorization) Then
                        If modAuthorization.AuthorizationFull = True Then
                            txtTitle.ReadOnly = False : txtSpecialText.ReadOnly = False
                            TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.Edit
                            TextControl1.BackColor = Color.FromKnownColor(KnownColor.Window)
                            m_IfrmLinks.SetListViewReadAndWrite()
                            m_IfrmHistory.SetListViewReadAndWrite()
                            m_bActiveRecordIsLocked = False
                        ElseIf modAuthorization.AuthorizationEdit = True Then
                            txtTitle.ReadOnly = False : txtSpecialText.ReadOnly = False
                            TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.Edit
                            TextControl1.BackColor = Color.FromKnownColor(KnownColor.Window)
                            m_IfrmLinks.SetListViewReadAndWrite()
                            m_IfrmHistory.SetListViewReadAndWrite()
                            m_bActiveRecordIsLocked = False
                        Else
                            txtTitle.ReadOnly = True : txtSpecialText.ReadOnly = True
                            TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.ReadAndSelect
                            TextControl1.BackColor = Color.FromKnownColor(KnownColor.Control)
                            m_IfrmLinks.SetListViewReadOnly()
                            m_IfrmHistory.SetListViewReadOnly()
                            m_bActiveRecordIsLocked = True
                        End If

                    Else
                        txtTitle.ReadOnly = True : txtSpecialText.ReadOnly = True
                        TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.ReadAndSelect
                        TextControl1.BackColor = Color.FromKnownColor(KnownColor.Control)
                        m_IfrmLinks.SetListViewReadOnly()
                        m_IfrmHistory.SetListViewReadOnly()
                        m_bActiveRecordIsLocked = True

                    End If
                End If


                ' Refreshes the editor and both rulers after the edit mode and zoom changes.
                TextControl1.Update() : TextControl1.RulerBar.Update()

                RulerBar1.Update()


                ' Cleared only after all loading steps, so a freshly opened record counts as
                ' unchanged and CloseRecord will not try to save it.
                m_bOpenRecordChanged = False
                RecordIsClosed = False
            Else
                MsgBox("open record not possible")
            End If
            Return True
        Catch ex As system.Exception
            ' The catch leaves the form in read-only mode, so a partly loaded record is not left
            ' editable.
            clsLogError.ErrorOccured(Me.Name, "OpenRecord", "", True, m_ILogError, ex)
            txtTitle.ReadOnly = True : txtSpecialText.ReadOnly = True
            TextControl1.Enabled = True : TextControl1.EditMode = TXTextControl.EditMode.ReadAndSelect
            TextControl1.BackColor = Color.FromKnownColor(KnownColor.Control)
            m_IfrmLinks.SetListViewReadOnly()
            m_IfrmHistory.SetListViewReadOnly()
            m_bActiveRecordIsLocked = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves pending changes before closing. If SaveRecord fails, the method returns early and the
    ''' record, panels and locks stay as they are. Otherwise the store closes the record, the links,
    ''' history and picture preview forms are deactivated, selections are cleared, and all records
    ''' held by the user are released before RecordIsClosed is set.
    ''' </summary>
    Private Sub CloseRecord()
        Try
            If m_bOpenRecordChanged = True Then
                If SaveRecord(False) = False Then
                    Exit Sub
                End If
            End If
            m_IDBData.CloseRecord()

            m_IfrmLinks.SetFormInactive()
            m_IfrmHistory.SetFormInactive()

            m_IfrmPicturePreview.SetFormInactive()

            m_iActivePanel = 8
            ShowCorrectPanel()
            RemoveAllSelection()
            m_IDBData.DislockAllRecordsWithCurrentUser(m_IDBSystem.LogedInUser.TS_User_UserID)
            RecordIsClosed = True
        Catch ex As system.Exception
            clsLogError.ErrorOccured(Me.Name, "CloseRecord", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the entries under a category in lstList. Type "d" asks the store for deleted entries
    ''' instead of live ones. If the store call returns False, nothing changes and the list keeps
    ''' its previous items.
    ''' </summary>
    Private Sub OpenCategory(ByVal guidRecordID As Guid, ByVal sRecordType As String, ByVal sTitle As String)
        Try
            Dim itemList As New List(Of modKnowHowItem), lvIstemsorter As Object, li As ListViewItem, onemodKnowHowItem As modKnowHowItem
            Dim bDeletedItems As Boolean = False
            'Wird geprüft ob es ein Papierkorb ist oder nicht
            If sRecordType = "d" Then
                bDeletedItems = True
            End If
            If m_IDBData.GetEntriesUnderThisCategory(guidRecordID, sTitle, bDeletedItems, itemList) = True Then
                'direkt leeren, falls bei AxTreeview_Node_AfterSelect der index gleich null ist
                lvIstemsorter = lstList.ListViewItemSorter
                'sorter auf listview auflösen (sonst wird es immer alphatisch sortiert)
                lstList.ListViewItemSorter = Nothing
                lstList.Items.Clear()
                For Each onemodKnowHowItem In itemList
                    li = lstList.Items.Add(onemodKnowHowItem.Title)
                    ' After the title, sub-items are added in a fixed order: type label, full
                    ' path, user, insert date, modifying user, modification date, record ID, raw
                    ' type code and deleted flag. Code that reads these columns by index relies on
                    ' this order. Comparing a string to Nothing is True for both Nothing and "",
                    ' so a missing type gives an empty column.
                    If onemodKnowHowItem.RecordType = Nothing Then
                        li.SubItems.Add("")
                    Else
                        Select Case onemodKnowHowItem.RecordType
                            Case "c" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 16))
                            Case "k" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 17))
                            Case "t" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 18))
                            Case Else : li.SubItems.Add("")
                        End Select
                    End If
                    If onemodKnowHowItem.FullPath Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.FullPath)
                    End If
                    If onemodKnowHowItem.UserName Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.UserName)
                    End If
                    ' #12:00:00 AM# is the default Date value, so an unset date is shown as an
                    ' empty column rather than as a date in year 1.
                    If onemodKnowHowItem.InsertDate = #12:00:00 AM# Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.InsertDate)
                    End If
                    If onemodKnowHowItem.ModByUserName Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.ModByUserName)
                    End If
                    If onemodKnowHowItem.ModDate = #12:00:00 AM# Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.ModDate)
                    End If
                    If onemodKnowHowItem.RecordID = Guid.Empty Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.RecordID.ToString)
                    End If
                    If onemodKnowHowItem.RecordType = Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.RecordType)
                    End If
                    If onemodKnowHowItem.RecordIsDeleted = False Then
                        ' The Boolean is converted to its text, so this column shows "False" or
                        ' "True".
                        li.SubItems.Add(False)
                    Else
                        li.SubItems.Add(True)
                    End If

                    ' Image indexes pick icons from the list's image list; codes other than these
                    ' four leave the item's default image index.
                    Select Case onemodKnowHowItem.RecordType
                        Case "c" : li.ImageIndex = 0
                        Case "k" : li.ImageIndex = 1
                        Case "l" : li.ImageIndex = 3
                        Case "t" : li.ImageIndex = 2
                    End Select
                Next
                'lvIstem auflösen (sonst wird es immer alphatisch sortiert)
                lstList.ListViewItemSorter = lvIstemsorter
                m_iActivePanel = 9
                ShowCorrectPanel()
                RecordIsClosed = True

                m_bActiveRecordIsLocked = False 'False = wird später zur Berechtigung überprüft. Zuerst gehen wir davon aus, dass kein Eintrag offen ist und true nur auf ein gewisse Dateien anzuwenden
            End If
        Catch ex As system.Exception
            clsLogError.ErrorOccured(Me.Name, "OpenCategory", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills lstList with the recycle-bin entries returned by the store, using the same columns,
    ''' type labels and icons as OpenCategory. Here the deleted column is empty for entries not
    ''' marked deleted, instead of "False". RecordIsClosed and the lock flag are left unchanged.
    ''' When a sorter is set, it decides the final order rather than the dictionary's enumeration.
    ''' </summary>
    Private Sub ShowDeletedItems()
        Try
            'Shows all deleted items in list control
            Dim dic As New Dictionary(Of Guid, modKnowHowItem), li As ListViewItem, onemodKnowHowItem As modKnowHowItem
            ' If the store call returns False, the list keeps its previous items and the panel is
            ' not switched.
            If m_IDBData.GetRecycledItems(dic) = True Then
                Dim dSorter As Object = lstList.ListViewItemSorter
                lstList.ListViewItemSorter = Nothing
                lstList.Items.Clear()
                For Each onemodKnowHowItem In dic.Values
                    li = lstList.Items.Add(onemodKnowHowItem.Title)
                    If onemodKnowHowItem.RecordType = Nothing Then
                        li.SubItems.Add("")
                    Else
                        Select Case onemodKnowHowItem.RecordType
                            Case "c" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 16))
                            Case "k" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 17))
                            Case "t" : li.SubItems.Add(m_ILanguages.GetLanguageText("clsMain", 18))
                            Case Else : li.SubItems.Add("")
                        End Select
                    End If
                    If onemodKnowHowItem.FullPath Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.FullPath)

                    End If
                    If onemodKnowHowItem.UserName Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.UserName)
                    End If
                    If onemodKnowHowItem.InsertDate = #12:00:00 AM# Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.InsertDate)
                    End If
                    If onemodKnowHowItem.ModByUserName Is Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.ModByUserName)
                    End If
                    If onemodKnowHowItem.ModDate = #12:00:00 AM# Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.ModDate)
                    End If
                    If onemodKnowHowItem.RecordID = Guid.Empty Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.RecordID.ToString)
                    End If
                    If onemodKnowHowItem.RecordType = Nothing Then
                        li.SubItems.Add("")
                    Else
                        li.SubItems.Add(onemodKnowHowItem.RecordType)
                    End If
                    If onemodKnowHowItem.RecordIsDeleted = False Then
                        li.SubItems.Add("")
                    Else
                        ' RecordIsDeleted is True in this branch, so the column text is "True".
                        li.SubItems.Add(onemodKnowHowItem.RecordIsDeleted)
                    End If
                    Select Case onemodKnowHowItem.RecordType
                        Case "c" : li.ImageIndex = 0
                        Case "k" : li.ImageIndex = 1
                        Case "l" : li.ImageIndex = 3
                        Case "t" : li.ImageIndex = 2
                    End Select
                Next
                lstList.ListViewItemSorter = dSorter
                m_iActivePanel = 9
                ShowCorrectPanel()

            End If
        Catch ex As system.Exception
            clsLogError.ErrorOccured(Me.Name, "ShowDeletedItems", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
