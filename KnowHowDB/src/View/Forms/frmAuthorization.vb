' Runs a modal dialog that shows and edits the access rights that users and user groups hold on
' one record. The record is a category, document group or entity. The constructor loads the whole
' dialog through FormLoad: it fills the searchable list of available users and groups and the list
' of authorizations already on the record, then asks the database for the current user's strongest
' right on that record. That answer sets m_bAuthorizationAllowed, and every edit path checks it.
' Adding or removing entries writes to the database at once and then reloads the active list. The
' six right checkboxes show only the selected authorization, and m_guidActiveAuthorizationID
' tracks which one. Those checkbox values are written back before another entry is shown, and when
' OK is pressed.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils
Imports ch.daltador.utils.Divers
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports System.Threading

Namespace View.Forms
''' <summary>
''' Dialog form for one record's authorizations; all database access goes through the IDBSystem and
''' IDBData references handed to the constructor.
''' </summary>
Public Class frmAuthorization
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    Private m_IDBSystem As IDBSystem
    Private m_IDBData As IDBData

    ''' <summary>
    ''' Set by SetAuthorizationByLoading to the current user's authorization right on the record,
    ''' and forced to False when no right could be read. While False, ControlsReadOnly locks the
    ''' editing controls, double-click and drag gestures do nothing, and OK closes without saving.
    ''' </summary>
    Private m_bAuthorizationAllowed As Boolean = True

    Private m_guidRecordID As System.Guid
    ''' <summary>
    ''' Only "c" and "d" enable copying the authorizations to other records in cmdOK_Click; "e"
    ''' saves but never copies.
    ''' </summary>
    Private m_sRecordType As String         ' "c" = Category, "d" = Documentgroup, "e" = Entity
    Private m_sRecordTitle As String
    ''' <summary>
    ''' Authorization whose rights the checkboxes currently show. Guid.Empty means none has been
    ''' selected yet, and SaveActiveAuthorization then writes nothing.
    ''' </summary>
    Private m_guidActiveAuthorizationID As System.Guid = Nothing

    ''' <summary>
    ''' Created in FormLoad after both lists are filled. The ColumnClick handlers flip its
    ''' SortColumn and Order.
    ''' </summary>
    Private m_lvwColumnSorter_lstUsersAndGroupsAvailable As clsListViewColumSorter
    Private m_lvwColumnSorter_lstUsersAndGroupsActive As clsListViewColumSorter

    ''' <summary>
    ''' One-shot debounce timer for the search box; each keystroke replaces it, so only the last one
    ''' fires.
    ''' </summary>
    Private tmrTextChanged_txtSearchUserAndGroups As System.Threading.Timer

    ''' <summary>
    ''' Milliseconds the search box must stay unchanged before the available list is queried again.
    ''' </summary>
    Private Const TEXT_CHANGED_WAIT_TIME As Integer = 500
    ''' <summary>
    ''' Column layout of lstUsersAndGroupsActive as built by FillAuthorizationList: authorization
    ''' ID, user or group ID, group flag, display name.
    ''' </summary>
    Private Const col_ACTIVE_USERORGROUP_COLUMN_INDEX_AUTHORIZATIONID As Int16 = 0     ' s. Code-Beschreibung
    Private Const col_ACTIVE_USERORGROUP_COLUMN_INDEX_USERORGROUPID As Int16 = 1       ' s. Code-Beschreibung
    Private Const col_ACTIVE_USERORGROUP_COLUMN_INDEX_ISUSERGROUP As Int16 = 2         ' s. Code-Beschreibung
    Private Const col_ACTIVE_USERORGROUP_COLUMN_INDEX_USERORGROUP As Int16 = 3         ' s. Code-Beschreibung

    ''' <summary>
    ''' The i_ constants are text indices looked up under this form's Name in the language store.
    ''' They group into captions, message boxes, column headers and control labels.
    ''' </summary>
    Private Const i_frm_TITLE As Int16 = 0

    Private Const i_msg_SELECT_A_USERORGROUP_ID As Int16 = 1
    Private Const i_msg_COULD_NOT_SAVE_AUTHORIZATION_ID As Int16 = 2
    Private Const i_msg_COULD_NOT_OVERTAKE_AUTHORIZATION_ID As Int16 = 3
    Private Const i_msg_COULD_NOT_READ_AUTHORIZATION_ID As Int16 = 4
    Private Const i_msg_OVERTAKE_SUCCEDED_ID As Int16 = 5
    Private Const i_msg_MIN_ONE_AUTHORIZATION_MUST_BE_SET_ID As Int16 = 6
    Private Const i_msg_LAST_SYSTEMADMINISTRATOR_CANT_BE_REMOVED As Int16 = 7
    Private Const i_msg_COULD_NOT_REMOVE_ITEM As Int16 = 8
    Private Const i_msg_WITHOUT_A_AUTHORIZATION_READONLY_FOR_SYSADMIN As Int16 = 9

    Private Const i_lch_AUTHORIZATIONID As Int16 = 10
    Private Const i_clh_ISUSERGROUP As Int16 = 11
    Private Const i_clh_USERORGROUP As Int16 = 12
    Private Const i_clh_USERORGROUPID As Int16 = 13

    Private Const i_lbl_SEARCHUSERANDGROUPS As Int16 = 15
    Private Const i_chk_AUTHORIZATIONAUTHORIZATION As Int16 = 16
    Private Const i_chk_AUTHORIZATIONDELETE As Int16 = 17
    Private Const i_chk_AUTHORIZATIONEDIT As Int16 = 18
    Private Const i_chk_AUTHORIZATIONFULL As Int16 = 19
    Private Const i_chk_AUTHORIZATIONNEW As Int16 = 20
    Private Const i_chk_AUTHORIZATIONREAD As Int16 = 21
    Private Const i_chk_OVERTAKEAUTHORIZATION As Int16 = 22
    Private Const i_cmd_OK As Int16 = 23
    Private Const i_cmd_CANCEL As Int16 = 24

    Private Const i_lch_ISUSERGROUP As Int16 = 25
    Private Const i_lch_USERANDGROUPAVAIL As Int16 = 26
    Private Const i_lch_USERORGROUPID As Int16 = 27

    Private Const i_opt_SEARCHALL As Int16 = 28
    Private Const i_opt_SEARCHUSER As Int16 = 29
    Private Const i_opt_SEARCHUSERGROUP As Int16 = 30

    Private Const i_lbl_AUTHORIZATIONFORRECORD As Int16 = 31

    Private Const i_msg_OVERTAKE_AUTH_FOR_ALL_RECORDS_ID As Int16 = 32

#Region "Constructor"
    ''' <summary>
    ''' Stores the services and the record identity, then calls FormLoad. Every database query the
    ''' dialog needs runs here, before the form is shown.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByVal guidRecordID As Guid, ByVal sRecordType As String, ByVal sRecordTitle As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ILogError = clsLogError.GetInstance
        ' Both services come from shared GetInstance accessors rather than from the caller.
        m_ILanguages = clsXmlLanguages.GetInstance

        m_IDBSystem = IDBSystem
        m_IDBData = IDBData

        m_guidRecordID = guidRecordID
        m_sRecordType = sRecordType
        m_sRecordTitle = sRecordTitle

        ' Keeps the designer's icon when no application icon is set.
        If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

        FormLoad()

    End Sub
#End Region

#Region "Form events"
    ''' <summary>
    ''' Order matters: the lists are filled first, then SetAuthorizationByLoading decides whether
    ''' editing is allowed, and only then are sorters attached. Until then, additions are not
    ''' re-sorted. Any exception is logged, and the controls set so far keep their state.
    ''' </summary>
    Private Sub FormLoad()

        Try
            SetLanguageText()

            FillUserAndGroups()
            ' False: an empty list on first open does not trigger the warning shown after
            ' removals.
            FillAuthorizationList(False)

            ' Sets m_bAuthorizationAllowed and the initial enabled states; it must run before any
            ' user interaction relies on that flag.
            SetAuthorizationByLoading()
            ' The caption text is followed by a line break and the record title, so the title sits
            ' on its own line.
            lblAuthorizationForRecord.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_AUTHORIZATIONFORRECORD) & vbNewLine & m_sRecordTitle

            ' Listview sortierbar machen:
            m_lvwColumnSorter_lstUsersAndGroupsAvailable = New clsListViewColumSorter("")
            ' Assigning the sorter makes the ListView sort the filled items at once with this
            ' comparer.
            Me.lstUsersAndGroupsAvailable.ListViewItemSorter = m_lvwColumnSorter_lstUsersAndGroupsAvailable
            m_lvwColumnSorter_lstUsersAndGroupsActive = New clsListViewColumSorter("")
            Me.lstUsersAndGroupsActive.ListViewItemSorter = m_lvwColumnSorter_lstUsersAndGroupsActive

            ' Registered at runtime in addition to the Handles clauses below, so selection changes
            ' also reach ActiveUserChanged.
            AddHandler Me.lstUsersAndGroupsActive.SelectedIndexChanged, AddressOf ActiveUserChanged

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills every caption from the language store by this form's Name and a fixed index. A failed
    ''' lookup is logged and the remaining captions keep their designer text.
    ''' </summary>
    Private Sub SetLanguageText()

        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)

            Me.lchAuthorizationID.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_AUTHORIZATIONID)
            Me.lchIsUserGroup.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_ISUSERGROUP)
            Me.lchUserAndGroupAvail.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_USERANDGROUPAVAIL)
            Me.lchUserOrGroupID.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_USERORGROUPID)

            Me.clhUserOrGroup.Text = m_ILanguages.GetLanguageText(Me.Name, i_clh_USERORGROUP)
            Me.clhUserOrGroupID.Text = m_ILanguages.GetLanguageText(Me.Name, i_clh_USERORGROUPID)

            Me.lblSearchUserAndGroups.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHUSERANDGROUPS)

            Me.chkAuthorizationAuthorization.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONAUTHORIZATION)
            Me.chkAuthorizationDelete.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONDELETE)
            Me.chkAuthorizationEdit.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONEDIT)
            Me.chkAuthorizationFull.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONFULL)
            Me.chkAuthorizationNew.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONNEW)
            Me.chkAuthorizationRead.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_AUTHORIZATIONREAD)
            Me.chkOvertakeAuthorization.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_OVERTAKEAUTHORIZATION)

            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)

            Me.optSearchAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SEARCHALL)
            Me.optSearchUser.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SEARCHUSER)
            Me.optSearchUsergroup.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SEARCHUSERGROUP)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Clicking the sorted column again toggles between ascending and descending; clicking another
    ''' column sorts it ascending. Example: clicking column 2 twice gives ascending, then
    ''' descending.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUsersAndGroupsAvailable.ColumnClick

        Try
            If Not e Is Nothing Then

                ' Determine if the clicked column is already the column that is being sorted.
                If e.Column = m_lvwColumnSorter_lstUsersAndGroupsAvailable.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = System.Windows.Forms.SortOrder.Ascending Then
                        m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = System.Windows.Forms.SortOrder.Descending
                    Else
                        m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = System.Windows.Forms.SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    m_lvwColumnSorter_lstUsersAndGroupsAvailable.SortColumn = e.Column
                    m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = System.Windows.Forms.SortOrder.Ascending
                End If

                ' Perform the sort with these new sort options.
                Me.lstUsersAndGroupsAvailable.Sort()
            End If
        Catch ex As Exception
            ' Fehler im errorlogfile protokollieren
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_ColumnClick", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click and KeyUp both route here, so choosing an entry with the mouse or the arrow keys saves
    ''' the previous entry's rights and shows the new one.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsersAndGroupsActive.Click

        Try
            ShowAuthorizationOfSelectedUserOrGroup()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub lstUsersAndGroupsActive_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstUsersAndGroupsActive.KeyUp

        Try
            ShowAuthorizationOfSelectedUserOrGroup()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_KeyUp", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same toggle logic as the available list, applied to the active list's own sorter.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUsersAndGroupsActive.ColumnClick

        Try
            If Not e Is Nothing Then

                ' Determine if the clicked column is already the column that is being sorted.
                If e.Column = m_lvwColumnSorter_lstUsersAndGroupsActive.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If m_lvwColumnSorter_lstUsersAndGroupsActive.Order = System.Windows.Forms.SortOrder.Ascending Then
                        m_lvwColumnSorter_lstUsersAndGroupsActive.Order = System.Windows.Forms.SortOrder.Descending
                    Else
                        m_lvwColumnSorter_lstUsersAndGroupsActive.Order = System.Windows.Forms.SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    m_lvwColumnSorter_lstUsersAndGroupsActive.SortColumn = e.Column
                    m_lvwColumnSorter_lstUsersAndGroupsActive.Order = System.Windows.Forms.SortOrder.Ascending
                End If

                ' Perform the sort with these new sort options.
                Me.lstUsersAndGroupsActive.Sort()
            End If
        Catch ex As Exception
            ' Fehler im errorlogfile protokollieren
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_ColumnClick", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Debounce: the previous timer is disposed before it can fire, and a new one fires once after
    ''' 500 ms (period Infinite). Typing "abc" with 200 ms gaps therefore runs a single search, 500
    ''' ms after "c".
    ''' </summary>
    Private Sub txtSearchUserAndGroups_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchUserAndGroups.TextChanged

        Try
            If Not tmrTextChanged_txtSearchUserAndGroups Is Nothing Then tmrTextChanged_txtSearchUserAndGroups.Dispose()

            ' Erstellen und Starten des Timers.
            tmrTextChanged_txtSearchUserAndGroups = New Threading.Timer(New Threading.TimerCallback(AddressOf TextChangedTimerFinished_txtSearchUserAndGroups), 0, TEXT_CHANGED_WAIT_TIME, Threading.Timeout.Infinite)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtSearchUserAndGroups_TextChanged", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all three search options; FillUserAndGroups reads which one is checked.
    ''' </summary>
    Private Sub optSearchAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSearchAll.Click, optSearchUser.Click, optSearchUsergroup.Click

        Try
            FillUserAndGroups()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "optSearchAll_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' This button and cmdRemoveUserOrGroup do not check m_bAuthorizationAllowed themselves; they
    ''' rely on being disabled by SetAuthorizationByLoading or ControlsReadOnly.
    ''' </summary>
    Private Sub cmdActivateUserOrGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActivateUserOrGroup.Click

        Try
            AddUserGroupOrUserToAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdActivateUserOrGroup_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub cmdRemoveUserOrGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveUserOrGroup.Click

        Try
            RemoveUserGroupOrUserFromAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdRemoveUserOrGroup_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' The checkbox has already toggled when Click runs, so Checked is the new state. Without
    ''' exactly one selected entry, the message appears but the toggle stays.
    ''' </summary>
    Private Sub chkAuthorizationFull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationFull.Click
        ' COMMENT: Autorisationsrecht Vollzugriff

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

            ' Full checks all five other rights and locks them, so they cannot be cleared while
            ' Full is on.
            If chkAuthorizationFull.Checked Then
                chkAuthorizationDelete.Checked = True
                chkAuthorizationDelete.Enabled = False
                chkAuthorizationEdit.Checked = True
                chkAuthorizationEdit.Enabled = False
                chkAuthorizationNew.Checked = True
                chkAuthorizationNew.Enabled = False
                chkAuthorizationRead.Checked = True
                chkAuthorizationRead.Enabled = False
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = False
            Else
                chkAuthorizationDelete.Checked = False
                chkAuthorizationDelete.Enabled = True
                chkAuthorizationEdit.Checked = False
                chkAuthorizationEdit.Enabled = True
                chkAuthorizationNew.Checked = False
                chkAuthorizationNew.Enabled = True
                chkAuthorizationRead.Checked = False
                chkAuthorizationRead.Enabled = True
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationAuthorization_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Rights in these handlers form a chain: New implies Edit and Read, Edit implies Read, and
    ''' Delete implies Read. Full is cleared whenever a lower right is toggled.
    ''' </summary>
    Private Sub chkAuthorizationNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationNew.Click
        ' COMMENT: Autorisationsrecht Neu

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

            ' New checks and locks Edit and Read, and also checks Delete but leaves it editable.
            If chkAuthorizationNew.Checked Then
                chkAuthorizationFull.Checked = False
                chkAuthorizationFull.Enabled = True
                chkAuthorizationDelete.Checked = True
                chkAuthorizationDelete.Enabled = True
                chkAuthorizationEdit.Checked = True
                chkAuthorizationEdit.Enabled = False
                chkAuthorizationRead.Checked = True
                chkAuthorizationRead.Enabled = False
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = True
            Else
                chkAuthorizationFull.Checked = False
                chkAuthorizationFull.Enabled = True
                chkAuthorizationDelete.Checked = False
                chkAuthorizationDelete.Enabled = True
                chkAuthorizationEdit.Checked = False
                chkAuthorizationEdit.Enabled = True
                chkAuthorizationRead.Checked = False
                chkAuthorizationRead.Enabled = True
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationNew_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub chkAuthorizationEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationEdit.Click
        ' COMMENT: Autorisationsrecht Edit

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

            ' Edit checks Delete and locks Read, but clears New, so New is never implied by Edit.
            If chkAuthorizationEdit.Checked Then
                chkAuthorizationFull.Checked = False
                chkAuthorizationFull.Enabled = True
                chkAuthorizationDelete.Checked = True
                chkAuthorizationDelete.Enabled = True
                chkAuthorizationNew.Checked = False
                chkAuthorizationNew.Enabled = True
                chkAuthorizationRead.Checked = True
                chkAuthorizationRead.Enabled = False
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = True
            Else
                chkAuthorizationFull.Checked = False
                chkAuthorizationFull.Enabled = True
                chkAuthorizationDelete.Checked = False
                chkAuthorizationDelete.Enabled = True
                chkAuthorizationNew.Checked = False
                chkAuthorizationNew.Enabled = True
                chkAuthorizationRead.Checked = False
                chkAuthorizationRead.Enabled = True
                chkAuthorizationAuthorization.Checked = True
                chkAuthorizationAuthorization.Enabled = True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationEdit_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub chkAuthorizationDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationDelete.Click
        ' COMMENT: Autorisationsrecht Delete

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

            ' Delete alone only forces Read on.
            If chkAuthorizationDelete.Checked Then
                chkAuthorizationRead.Checked = True
                chkAuthorizationRead.Enabled = False
            Else
                ' Read is released only when neither New nor Edit still requires it. Example: with
                ' Edit checked, unchecking Delete leaves Read checked and locked.
                If Not chkAuthorizationNew.Checked And Not chkAuthorizationEdit.Checked Then
                    chkAuthorizationRead.Checked = False
                    chkAuthorizationRead.Enabled = True
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationDelete_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Read has no dependants in these handlers; only the selection requirement is enforced.
    ''' </summary>
    Private Sub chkAuthorizationRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationRead.Click
        ' COMMENT: Autorisationsrecht Read

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationRead_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub chkAuthorizationAuthorization_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuthorizationAuthorization.Click
        ' COMMENT: Autorisationsrecht Autorisation

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count <> 1 Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_A_USERORGROUP_ID), MsgBoxStyle.Information, "KnowHowDB")
                Return
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "chkAuthorizationAuthorization_Click", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking an available entry adds it to the record, but only when editing is allowed.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsersAndGroupsAvailable.DoubleClick

        Try
            If m_bAuthorizationAllowed = False Then Return

            AddUserGroupOrUserToAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_DoubleClick", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' The drag payload is the name of the source list. Only a drag that started in the active list
    ''' removes entries here.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUsersAndGroupsAvailable.DragDrop

        Try
            If e.Data.GetData(GetType(System.String)).ToString = "lstUsersAndGroupsActive" Then RemoveUserGroupOrUserFromAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_DragDrop", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Move is offered only while the opposite list has a selection; otherwise the default effect
    ''' refuses the drop.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUsersAndGroupsAvailable.DragEnter

        Try
            If Me.lstUsersAndGroupsActive.SelectedItems.Count > 0 Then e.Effect = DragDropEffects.Move

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_DragEnter", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Starts the drag with this list's name as text data, which the opposite list's DragDrop
    ''' handler checks before acting.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUsersAndGroupsAvailable.ItemDrag

        Try
            If e.Button = MouseButtons.Left Then
                If m_bAuthorizationAllowed Then Me.DoDragDrop("lstUsersAndGroupsAvailable", DragDropEffects.Move)
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_ItemDrag", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking an active entry removes the selected authorizations, but only when editing
    ''' is allowed.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsersAndGroupsActive.DoubleClick

        Try
            If m_bAuthorizationAllowed = False Then Return

            RemoveUserGroupOrUserFromAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_DoubleClick", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of the available list's drop: only a payload from the available list triggers an add.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUsersAndGroupsActive.DragDrop

        Try
            If e.Data.GetData(GetType(System.String)).ToString = "lstUsersAndGroupsAvailable" Then AddUserGroupOrUserToAuthorization()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_DragDrop", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a move only while something is selected in the available list.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUsersAndGroupsActive.DragEnter

        Try
            If Me.lstUsersAndGroupsAvailable.SelectedItems.Count > 0 Then e.Effect = DragDropEffects.Move

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_DragEnter", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Drags out of the active list are allowed only when editing is allowed.
    ''' </summary>
    Private Sub lstUsersAndGroupsActive_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUsersAndGroupsActive.ItemDrag

        Try
            If e.Button = MouseButtons.Left Then
                If m_bAuthorizationAllowed Then Me.DoDragDrop("lstUsersAndGroupsActive", DragDropEffects.Move)
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsActive_ItemDrag", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Flow: confirm copying, save the displayed rights, then copy all listed authorizations to the
    ''' record's children when requested. Any failure shows a message and leaves the dialog open.
    ''' Setting DialogResult closes the modal form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try
            Dim arrAuthorization As Generic.List(Of modAuthorization)
            Dim authorization As modAuthorization
            Dim authorizationItem As ListViewItem

            If m_bAuthorizationAllowed Then
                If chkOvertakeAuthorization.Checked Then
                    If m_sRecordType = "c" Or m_sRecordType = "d" Then
                        ' Answering No only unchecks the box; saving still goes ahead.
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_OVERTAKE_AUTH_FOR_ALL_RECORDS_ID), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.No Then chkOvertakeAuthorization.Checked = False
                    End If
                End If
                Me.Cursor = Cursors.WaitCursor()
                ' Writes the checkbox state of the currently shown entry; with no entry shown,
                ' this succeeds without a write.
                If SaveActiveAuthorization(m_guidActiveAuthorizationID) Then
                    If chkOvertakeAuthorization.Checked Then
                        If m_sRecordType = "c" Or m_sRecordType = "d" Then
                            arrAuthorization = New Generic.List(Of modAuthorization)
                            ' Each row's first column holds an authorization ID. The full record
                            ' for each ID is read back from the database, so copying uses stored
                            ' values rather than the checkboxes.
                            For Each authorizationItem In Me.lstUsersAndGroupsActive.Items
                                authorization = New modAuthorization
                                If m_IDBData.GetAuthorization(clsMain.StringToGuid(authorizationItem.Text), authorization) = True Then
                                    arrAuthorization.Add(authorization)
                                Else
                                    Me.Cursor = Cursors.Default
                                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_READ_AUTHORIZATION_ID), MsgBoxStyle.Exclamation, "KnowHowDB")
                                    ' One unreadable authorization aborts the copy; nothing is
                                    ' passed to OvertakeAuthorization.
                                    Exit Sub
                                End If
                            Next
                            If m_IDBData.OvertakeAuthorization(m_guidRecordID, arrAuthorization) Then
                                Me.DialogResult = DialogResult.OK
                            Else
                                Me.Cursor = Cursors.Default
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_OVERTAKE_AUTHORIZATION_ID), MsgBoxStyle.Exclamation, "KnowHowDB")
                                Exit Sub
                            End If
                        Else
                            ' Record type "e" with the copy box checked: the save is done and
                            ' nothing is copied.
                            Me.DialogResult = DialogResult.OK
                        End If
                    Else
                        Me.DialogResult = DialogResult.OK
                    End If
                Else
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_SAVE_AUTHORIZATION_ID), MsgBoxStyle.Exclamation, "KnowHowDB")
                    Exit Sub
                End If
            Else
                ' Without the authorization right, OK closes without writing anything.
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        Finally
            ' Runs on every exit path, including the early Exit Sub branches, so the wait cursor
            ' never stays on.
            Me.Cursor = Cursors.Default()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try
            Me.DialogResult = DialogResult.Cancel

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)

        End Try

    End Sub

    Private Sub frmAuthorization_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmAuthorization_FormClosing", "", True, m_ILogError, ex)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the available list from the database, using the search text as filter. The option
    ''' buttons choose users, groups or both. Column 0 holds the ID, column 1 holds "False" for
    ''' users or "True" for groups, and column 2 holds the name.
    ''' </summary>
    Private Sub FillUserAndGroups()
        Dim value As Object
        Dim lstUsers As Generic.List(Of modUser)
        Dim itemUsers As ListViewItem
        Dim user As modUser
        Dim lstUserGroups As Generic.List(Of modUserGroup)
        Dim itemUserGroups As ListViewItem
        Dim usergroup As modUserGroup

        Try
            lstUsersAndGroupsAvailable.Items.Clear()
            ' The sorter is detached while adding so the ListView does not re-sort on each insert.
            ' Reassigning it afterwards sorts the full list once, and it is Nothing during the
            ' first load.
            value = lstUsersAndGroupsAvailable.ListViewItemSorter
            lstUsersAndGroupsAvailable.ListViewItemSorter = Nothing

            If Me.optSearchAll.Checked Or Me.optSearchUser.Checked Then
                lstUsers = New Generic.List(Of modUser)
                m_IDBSystem.GetUsers(Me.txtSearchUserAndGroups.Text, lstUsers)
                For Each user In lstUsers
                    itemUsers = New ListViewItem(user.TS_User_UserID.ToString)
                    ' The Boolean is stored as its text; AddUserGroupOrUserToAuthorization later
                    ' turns that text back into a Boolean to decide between user and group.
                    itemUsers.SubItems.Add(False)
                    itemUsers.SubItems.Add(user.TS_User_UserName)
                    lstUsersAndGroupsAvailable.Items.Add(itemUsers)
                Next
            End If

            If Me.optSearchAll.Checked Or Me.optSearchUsergroup.Checked Then
                lstUserGroups = New Generic.List(Of modUserGroup)
                m_IDBSystem.GetUserGroups(Me.txtSearchUserAndGroups.Text, lstUserGroups)
                For Each usergroup In lstUserGroups
                    itemUserGroups = New ListViewItem(usergroup.UserGroupID.ToString)
                    itemUserGroups.SubItems.Add(True)
                    itemUserGroups.SubItems.Add(usergroup.UserGroup)
                    lstUsersAndGroupsAvailable.Items.Add(itemUserGroups)
                Next
            End If

            lstUsersAndGroupsAvailable.ListViewItemSorter = value

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserFillUsers", "", True, m_ILogError, ex)

        End Try

    End Sub


    ''' <summary>
    ''' For each selected available entry, creates a new authorization on the record with all six
    ''' rights set, unless the same user or group ID is already in column 1 of the active list.
    ''' Duplicates are skipped silently, and the active list is reloaded once at the end.
    ''' </summary>
    Private Sub AddUserGroupOrUserToAuthorization()
        Dim addItem As Boolean
        Dim itemUsersAvailable As ListViewItem
        Dim itemUsersActive As ListViewItem
        Dim authorization As modAuthorization

        Try
            addItem = True
            If Me.lstUsersAndGroupsAvailable.SelectedItems.Count > 0 Then
                For Each itemUsersAvailable In Me.lstUsersAndGroupsAvailable.SelectedItems
                    addItem = True
                    For Each itemUsersActive In Me.lstUsersAndGroupsActive.Items
                        ' Compares Guids rather than text, so different spellings of the same ID
                        ' still count as a duplicate.
                        If clsMain.StringToGuid(itemUsersAvailable.SubItems(0).Text) = clsMain.StringToGuid(itemUsersActive.SubItems(1).Text) Then
                            addItem = False
                            Exit For
                        End If
                    Next
                    If addItem Then
                        authorization = New modAuthorization
                        authorization.AuthorizationID = Guid.NewGuid
                        authorization.RecordID = m_guidRecordID
                        ' The text "True" or "False" from column 1 is converted to a Boolean;
                        ' "True" fills UserGroupID, otherwise UserID.
                        If itemUsersAvailable.SubItems(1).Text Then
                            authorization.UserGroupID = clsMain.StringToGuid(itemUsersAvailable.SubItems(0).Text)
                        Else
                            authorization.UserID = clsMain.StringToGuid(itemUsersAvailable.SubItems(0).Text)
                        End If
                        authorization.AuthorizationFull = True
                        authorization.AuthorizationNew = True
                        authorization.AuthorizationEdit = True
                        authorization.AuthorizationRead = True
                        authorization.AuthorizationDelete = True
                        authorization.AuthorizationAuthorization = True
                        ' The result of AddAuthorization is not checked; the reload below shows
                        ' what the database actually holds.
                        m_IDBData.AddAuthorization(authorization)
                    End If
                Next

                FillAuthorizationList(False)
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AddUserGroupOrUserToAuthorization", "", True, m_ILogError, ex)

        End Try


    End Sub


    ''' <summary>
    ''' Removes the selected authorizations by the ID in column 0. Each failed removal shows its own
    ''' message while the rest continue. The reload passes True, so the user is warned when the
    ''' record is left without any authorization.
    ''' </summary>
    Private Sub RemoveUserGroupOrUserFromAuthorization()
        Dim itemUsersActive As ListViewItem

        Try
            For Each itemUsersActive In Me.lstUsersAndGroupsActive.SelectedItems
                If m_IDBData.RemoveAuthorization(clsMain.StringToGuid(itemUsersActive.Text)) = False Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_REMOVE_ITEM), MsgBoxStyle.Exclamation, "KnowHowDB")
                End If
            Next

            FillAuthorizationList(True)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveUserGroupOrUserFromAuthorization", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the active list for the record. Entries with an empty UserGroupID are shown as
    ''' users, the others as groups. If the query fails, the existing rows are kept because Clear
    ''' runs only after a successful read.
    ''' </summary>
    Private Sub FillAuthorizationList(ByVal bShowMessageIfListIsEmpty As Boolean)
        Dim arrAuthorization As Generic.List(Of modAuthorization)
        Dim authorization As modAuthorization
        Dim item As ListViewItem

        Try
            arrAuthorization = New Generic.List(Of modAuthorization)
            If m_IDBData.GetAuthorization(m_guidRecordID, arrAuthorization) Then
                lstUsersAndGroupsActive.Items.Clear()
                For Each authorization In arrAuthorization
                    item = New ListViewItem(authorization.AuthorizationID.ToString)
                    ' Comparing a Guid with Nothing tests for Guid.Empty.
                    If authorization.UserGroupID = Nothing Then
                        item.SubItems.Add(authorization.UserID.ToString)
                        item.SubItems.Add(False)
                        item.SubItems.Add(authorization.UserName)
                    Else
                        item.SubItems.Add(authorization.UserGroupID.ToString)
                        item.SubItems.Add(True)
                        item.SubItems.Add(authorization.UserGroup)
                    End If
                    lstUsersAndGroupsActive.Items.Add(item)
                Next
            End If

            ' Counts the rows still shown, so after a failed reload the warning reflects the old
            ' rows.
            If bShowMessageIfListIsEmpty Then
                If lstUsersAndGroupsActive.Items.Count = 0 Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_WITHOUT_A_AUTHORIZATION_READONLY_FOR_SYSADMIN), MsgBoxStyle.Exclamation, "KnowHowDB")
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillAuthorizationList", "", True, m_ILogError, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Runs only when exactly one active entry is selected. It first saves the rights of the entry
    ''' shown before, then loads the new entry's rights into the checkboxes and sets which boxes can
    ''' be changed. The value read from column 0 is the authorization ID, despite the variable's
    ''' name.
    ''' </summary>
    Private Sub ShowAuthorizationOfSelectedUserOrGroup()

        Dim authorization As modAuthorization
        Dim userGroupID As System.Guid

        Try
            authorization = New modAuthorization

            If Me.lstUsersAndGroupsActive.SelectedItems.Count = 1 Then
                userGroupID = clsMain.StringToGuid(Me.lstUsersAndGroupsActive.SelectedItems(0).Text)
                ' If saving the previous entry fails, the switch is abandoned: the old ID stays
                ' active, the checkboxes keep their values and only the read-only lock is applied.
                If SaveActiveAuthorization(m_guidActiveAuthorizationID) Then
                    m_guidActiveAuthorizationID = userGroupID
                Else
                    ControlsReadOnly()
                    Return
                End If

                ' A failed read leaves the previous entry's checkbox values on screen under the
                ' new active ID.
                If m_IDBData.GetAuthorization(userGroupID, authorization) Then
                    chkAuthorizationFull.Checked = authorization.AuthorizationFull
                    chkAuthorizationNew.Checked = authorization.AuthorizationNew
                    chkAuthorizationEdit.Checked = authorization.AuthorizationEdit
                    chkAuthorizationDelete.Checked = authorization.AuthorizationDelete
                    chkAuthorizationRead.Checked = authorization.AuthorizationRead
                    chkAuthorizationAuthorization.Checked = authorization.AuthorizationAuthorization
                End If

                ' Enabled states follow the highest checked right: Full locks everything below it,
                ' New locks Edit and Read, and Edit or Delete lock Read. Example: Edit checked and
                ' New unchecked leaves only Read locked.
                If chkAuthorizationFull.Checked Then
                    chkAuthorizationFull.Enabled = True
                    chkAuthorizationNew.Enabled = False
                    chkAuthorizationEdit.Enabled = False
                    chkAuthorizationDelete.Enabled = False
                    chkAuthorizationRead.Enabled = False
                    chkAuthorizationAuthorization.Enabled = False
                ElseIf chkAuthorizationNew.Checked Then
                    chkAuthorizationFull.Enabled = True
                    chkAuthorizationNew.Enabled = True
                    chkAuthorizationEdit.Enabled = False
                    chkAuthorizationDelete.Enabled = True
                    chkAuthorizationRead.Enabled = False
                    chkAuthorizationAuthorization.Enabled = True
                ElseIf chkAuthorizationEdit.Checked Then
                    chkAuthorizationFull.Enabled = True
                    chkAuthorizationNew.Enabled = True
                    chkAuthorizationEdit.Enabled = True
                    chkAuthorizationDelete.Enabled = True
                    chkAuthorizationRead.Enabled = False
                    chkAuthorizationAuthorization.Enabled = True
                ElseIf chkAuthorizationDelete.Checked Then
                    chkAuthorizationFull.Enabled = True
                    chkAuthorizationNew.Enabled = True
                    chkAuthorizationEdit.Enabled = True
                    chkAuthorizationDelete.Enabled = True
                    chkAuthorizationRead.Enabled = False
                    chkAuthorizationAuthorization.Enabled = True
                Else
                    chkAuthorizationFull.Enabled = True
                    chkAuthorizationNew.Enabled = True
                    chkAuthorizationEdit.Enabled = True
                    chkAuthorizationDelete.Enabled = True
                    chkAuthorizationRead.Enabled = True
                    chkAuthorizationAuthorization.Enabled = True
                End If
                ' Applied last, because the branches above enable boxes that must stay locked
                ' without the authorization right.
                ControlsReadOnly()
            Else
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowAuthorizationOfSelectedUserOrGroup", "", True, m_ILogError, ex)

        End Try
    End Sub


    ''' <summary>
    ''' Writes the six checkbox states for the given authorization ID. Guid.Empty counts as success
    ''' with no write, and an exception is logged and returned as False. Callers rely on False to
    ''' stop switching entries or closing.
    ''' </summary>
    Private Function SaveActiveAuthorization(ByVal guidAuthorizationID As Guid) As Boolean

        Try
            If guidAuthorizationID <> Nothing Then
                If m_IDBData.SaveAuthorization(guidAuthorizationID, chkAuthorizationFull.Checked, chkAuthorizationNew.Checked, chkAuthorizationEdit.Checked, chkAuthorizationDelete.Checked, chkAuthorizationRead.Checked, chkAuthorizationAuthorization.Checked) _
                Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SaveActiveAuthorization", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Only ever disables controls, never enables them, so it is called after any code that enables
    ''' checkboxes.
    ''' </summary>
    Private Sub ControlsReadOnly()
        ' COMMENT: Wenn der Benutzer nicht der Administrator einer Kategorie  ist, dürfen keine Eingaben möglich sein.

        Try
            If m_bAuthorizationAllowed = False Then
                Me.chkAuthorizationFull.Enabled = False
                Me.chkAuthorizationNew.Enabled = False
                Me.chkAuthorizationEdit.Enabled = False
                Me.chkAuthorizationDelete.Enabled = False
                Me.chkAuthorizationRead.Enabled = False
                Me.chkAuthorizationAuthorization.Enabled = False

                Me.cmdActivateUserOrGroup.Enabled = False
                Me.cmdRemoveUserOrGroup.Enabled = False

                Me.chkOvertakeAuthorization.Enabled = False
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ControlsReadOnly", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the strongest right the current user holds on the record. Its Authorization flag alone
    ''' decides whether the dialog may edit. In every branch all six boxes start checked; with the
    ''' right, only Full, the copy option and the add and remove buttons stay usable.
    ''' </summary>
    Private Sub SetAuthorizationByLoading()

        Dim authorization As modAuthorization

        Try
            authorization = New modAuthorization
            If m_IDBData.GetMaxAuthorization(m_guidRecordID, authorization) Then
                ' Die Rechte für diesen Benutzer sind bereits vorhanden.
                Me.m_bAuthorizationAllowed = authorization.AuthorizationAuthorization
                If authorization.AuthorizationAuthorization Then
                    Me.chkAuthorizationFull.Checked = True
                    Me.chkAuthorizationFull.Enabled = True
                    Me.chkAuthorizationNew.Checked = True
                    Me.chkAuthorizationNew.Enabled = False
                    Me.chkAuthorizationEdit.Checked = True
                    Me.chkAuthorizationEdit.Enabled = False
                    Me.chkAuthorizationDelete.Checked = True
                    Me.chkAuthorizationDelete.Enabled = False
                    Me.chkAuthorizationRead.Checked = True
                    Me.chkAuthorizationRead.Enabled = False
                    Me.chkAuthorizationAuthorization.Checked = True
                    Me.chkAuthorizationAuthorization.Enabled = False

                    ' With the right, copying to child records starts checked, so OK asks for
                    ' confirmation for categories and document groups unless the user clears it.
                    Me.chkOvertakeAuthorization.Checked = True
                    Me.chkOvertakeAuthorization.Enabled = True

                    Me.cmdRemoveUserOrGroup.Enabled = True
                    Me.cmdActivateUserOrGroup.Enabled = True
                Else
                    Me.chkAuthorizationFull.Checked = True
                    Me.chkAuthorizationFull.Enabled = False
                    Me.chkAuthorizationNew.Checked = True
                    Me.chkAuthorizationNew.Enabled = False
                    Me.chkAuthorizationEdit.Checked = True
                    Me.chkAuthorizationEdit.Enabled = False
                    Me.chkAuthorizationDelete.Checked = True
                    Me.chkAuthorizationDelete.Enabled = False
                    Me.chkAuthorizationRead.Checked = True
                    Me.chkAuthorizationRead.Enabled = False
                    Me.chkAuthorizationAuthorization.Checked = True
                    Me.chkAuthorizationAuthorization.Enabled = False

                    Me.chkOvertakeAuthorization.Checked = False
                    Me.chkOvertakeAuthorization.Enabled = False

                    Me.cmdRemoveUserOrGroup.Enabled = False
                    Me.cmdActivateUserOrGroup.Enabled = False
                End If
            Else
                ' Es wurden keine Rechte zurückgegeben
                Me.m_bAuthorizationAllowed = False

                Me.chkAuthorizationFull.Checked = True
                Me.chkAuthorizationFull.Enabled = False
                Me.chkAuthorizationNew.Checked = True
                Me.chkAuthorizationNew.Enabled = False
                Me.chkAuthorizationEdit.Checked = True
                Me.chkAuthorizationEdit.Enabled = False
                Me.chkAuthorizationDelete.Checked = True
                Me.chkAuthorizationDelete.Enabled = False
                Me.chkAuthorizationRead.Checked = True
                Me.chkAuthorizationRead.Enabled = False
                Me.chkAuthorizationAuthorization.Checked = True
                Me.chkAuthorizationAuthorization.Enabled = False

                Me.chkOvertakeAuthorization.Checked = False
                Me.chkOvertakeAuthorization.Enabled = False

                Me.cmdRemoveUserOrGroup.Enabled = False
                Me.cmdActivateUserOrGroup.Enabled = False
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetAuthorization", "", True, m_ILogError, ex)

        End Try
    End Sub


    ''' <summary>
    ''' Runs on a thread-pool thread when the debounce timer fires. Invoke marshals the refill onto
    ''' the form's UI thread, because the ListView may only be changed there.
    ''' </summary>
    Private Sub TextChangedTimerFinished_txtSearchUserAndGroups(ByVal state As Object)

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New DelegateToSearch_txtSearchUserAndGroups(AddressOf FillUserAndGroups))
            Else
                FillUserAndGroups()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_txtSearchUserAndGroups", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Parameterless signature matching FillUserAndGroups, so it can be passed to Invoke.
    ''' </summary>
    Private Delegate Sub DelegateToSearch_txtSearchUserAndGroups()

    Private Sub ActiveUserChanged(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If lstUsersAndGroupsActive.SelectedItems.Count = 0 Then
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ActiveUserChanged", "", True, m_ILogError, ex)

        End Try

    End Sub

End Class
End Namespace
