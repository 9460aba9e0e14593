' Manages which menu entries each user or user group may use, working across three list views:
' available users and groups, the users and groups that hold menu rights, and a checkbox list of
' menu entries for the one selected user or group. Selecting, adding or confirming first writes
' any pending checkbox edits for the user or group shown last, through m_guidLastUserOrGroupID,
' m_bLastUserOrGroupWasUserGroup and the dirty flag m_bSaveValues, and only then reloads the
' lists. Saving deletes every stored right of that user or group and rewrites one record per row
' of the checkbox list. Typing in the search box restarts a one-shot timer whose callback moves
' back to the UI thread before refilling.
Option Strict Off
Option Explicit On

Imports ch.daltador.GlobalConstant
Imports ch.daltador.utils.Divers
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Authorization.Authorization
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports System.Threading
Imports XtremeCommandBars
Imports KnowHowDB.View.Interface


Namespace View.Forms
Partial Public Class frmUserManage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the selected list from the database. Each row holds the ID as text, "True" for a
    ''' group or "False" for a user in column 1, and the display name in column 2; other methods
    ''' read column 1 back with CBool.
    ''' </summary>
    Private Sub FillUserAndGroupsForMenueAuthorizationSelected()
        Dim UserOrGroupItem As ListViewItem
        Dim arr As Object
        Dim UserGroup As List(Of modUserGroup)
        Dim User As List(Of modUser)
        Try
            ' The old rows are cleared before the sorter is taken off, so nothing is re-sorted
            ' while the list is emptied or refilled.
            lstUserAndGroupsSelected.Items.Clear()
            'freeze the list for adding new items
            arr = lstUserAndGroupsSelected.ListViewItemSorter()
            ' Without a sorter the list view does not re-sort after every Add; the saved sorter is
            ' put back once all rows are in.
            lstUserAndGroupsSelected.ListViewItemSorter() = Nothing
            'get all user and usergroups for authorization
            UserGroup = New List(Of modUserGroup)
            User = New List(Of modUser)
            ' When this lookup returns False, the selected list stays empty.
            If m_IDBSystem.GetActiveUserAndGroupsForAuthorization(UserGroup, User) Then
                For Each oUserGroup As modUserGroup In UserGroup
                    UserOrGroupItem = New ListViewItem(oUserGroup.UserGroupID.ToString())
                    ' CStr(True) stores the text "True", which ShowAuthorization and the add and
                    ' remove methods turn back into a Boolean to tell groups from users.
                    UserOrGroupItem.SubItems.Add(CStr(True))
                    UserOrGroupItem.SubItems.Add(oUserGroup.UserGroup)
                    lstUserAndGroupsSelected.Items.Add(UserOrGroupItem)
                Next
                For Each oUser As modUser In User
                    UserOrGroupItem = New ListViewItem(oUser.TS_User_UserID.ToString())
                    UserOrGroupItem.SubItems.Add(CStr(False))
                    UserOrGroupItem.SubItems.Add(oUser.TS_User_UserName)
                    lstUserAndGroupsSelected.Items.Add(UserOrGroupItem)
                Next
            End If
            ' Every row of the selected list was rebuilt, so no selection is left and the checkbox
            ' list no longer belongs to a shown user or group.
            lstAuthorization.Items.Clear()
            'unfreeze the list for adding new items
            lstUserAndGroupsSelected.ListViewItemSorter() = arr
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillUserAndGroupsForMenueAuthorizationSelected", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Signature used to marshal the timer callback onto the UI thread.
    ''' </summary>
    Delegate Sub DelegateToSearch_txtSearchUserAndGroups()
    ''' <summary>
    ''' Called by the System.Threading.Timer started in txtSearchUserAndGroups_TextChanged, which
    ''' runs on a thread-pool thread; controls may only be touched on the thread that created them,
    ''' so Invoke is used when InvokeRequired is True.
    ''' </summary>
    Private Sub TextChangedTimerFinished_txtSearchUserAndGroups(ByVal [state] As Object)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New DelegateToSearch_txtSearchUserAndGroups(AddressOf FillUserAndGroupsForMenueAuthorization))
            Else
                FillUserAndGroupsForMenueAuthorization()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_txtSearchUserAndGroups", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one checked row for every button and every popup of m_MenuImage that
    ''' IsMenueAllowedInThisVersion accepts. Guid.Empty makes each row get a new authorization ID.
    ''' These rows are the defaults that ShowAuthorization then overrides with stored values.
    ''' </summary>
    Private Sub FillAllMenues()
        Try
            'filling the Menue Item when authorized and ignore the Menue Item when its NOT authorized.
            For Each oCommandBarButton As XtremeCommandBars.CommandBarButton In m_MenuImage.ButtonList.Values
                If m_I_AppAuth.IsMenueAllowedInThisVersion(oCommandBarButton.Id) = True Then
                    PutAuthorizationItemIntoListView(oCommandBarButton.Id, True, "Menue", Guid.Empty)
                End If
            Next
            For Each oCommandBarPopup As XtremeCommandBars.CommandBarPopup In m_MenuImage.PopUpList.Values
                If m_I_AppAuth.IsMenueAllowedInThisVersion(oCommandBarPopup.Id) = True Then
                    PutAuthorizationItemIntoListView(oCommandBarPopup.Id, True, "Popup", Guid.Empty)
                End If
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillAllMenues", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one row of the checkbox list: text is the menu caption, column 1 the authorization
    ''' ID, column 2 the menu type ("Menue" or "Popup"), column 3 the menu ID. SaveAuthorization and
    ''' ShowAuthorization depend on this column order.
    ''' </summary>
    Private Sub PutAuthorizationItemIntoListView(ByVal iMenueID As Integer, ByVal bAuthorized As Boolean, ByVal sMenueType As String, ByVal guidAuthorizationID As Guid)
        Dim AuthorisationItem As ListViewItem

        Try
            AuthorisationItem = New ListViewItem
            ' Any type other than "Menue" or "Popup" leaves the caption empty but still adds the
            ' row. An ID missing from the matching dictionary throws, is logged, and the row is
            ' not added.
            Select Case sMenueType
                Case "Menue"
                    ' Removing "&" drops the accelerator markers from the caption, so "&File"
                    ' shows as "File".
                    AuthorisationItem.Text = Replace(m_MenuImage.ButtonList.Item(iMenueID).DescriptionText, "&", "")
                Case "Popup"
                    AuthorisationItem.Text = Replace(m_MenuImage.PopUpList.Item(iMenueID).DescriptionText, "&", "")
            End Select
            ' Guid.Empty means no stored record exists yet, so a fresh ID is made; rows rebuilt
            ' from stored rights keep their own authorization ID.
            If guidAuthorizationID = Guid.Empty Then

                AuthorisationItem.SubItems.Add(Guid.NewGuid.ToString)
            Else
                AuthorisationItem.SubItems.Add(guidAuthorizationID.ToString)
            End If

            AuthorisationItem.SubItems.Add(sMenueType)
            AuthorisationItem.SubItems.Add(iMenueID.ToString)
            AuthorisationItem.Checked = bAuthorized
            lstAuthorization.Items.Add(AuthorisationItem)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "PutAuthorizationItem", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the checkbox list for the user or group shown last, not for the current selection. It
    ''' deletes all stored rights first and then adds one record per row, so every menu row must be
    ''' in the list or its right is lost. Returns False after logging any exception.
    ''' </summary>
    Private Function SaveAuthorization() As Boolean
        Dim oListItem As ListViewItem
        Try
            Me.Cursor = Cursors.WaitCursor
            m_IDBSystem.DeleteAppAuthOfUserOrGroup(m_bLastUserOrGroupWasUserGroup, m_guidLastUserOrGroupID)
            'give authorisation to user
            For Each oListItem In lstAuthorization.Items
                ' Per row: column 1 becomes the authorization GUID, column 3 the menu ID, the
                ' check state whether the right is granted, and column 2 the menu type.
                m_IDBSystem.AddAuthorisationForThisUserOrGroup(m_bLastUserOrGroupWasUserGroup, m_guidLastUserOrGroupID, clsMain.StringToGuid(oListItem.SubItems(1).Text), CInt(oListItem.SubItems(3).Text), oListItem.Checked, oListItem.SubItems(2).Text)
            Next
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SaveAuthorization", , , m_ILogError, ex)
            Return False
        Finally
            ' The wait cursor is reset in Finally so it is also restored after a logged error.
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Loads the rights of the single selected user or group into the checkbox list and records it
    ''' as the one shown last, so a later SaveAuthorization writes to it. Returns False when the
    ''' stored rights cannot be read or an exception is logged.
    ''' </summary>
    Private Function ShowAuthorization() As Boolean
        Dim oListItem As ListViewItem
        Dim oAppAuth_Menu As Dictionary(Of Integer, modAppAuth)
        Dim ce As ColumnClickEventArgs

        Try
            ' Only a single selection is shown. With none or several, the list is cleared and the
            ' last user or group ID is reset.
            If lstUserAndGroupsSelected.SelectedItems.Count = 1 Then

                oAppAuth_Menu = New Dictionary(Of Integer, modAppAuth)

                ' Cleared before any lookup, so a failed lookup below leaves an empty list and
                ' keeps the previous last ID.
                lstAuthorization.Items.Clear()

                'select only ONE user or group from the left panel
                'at first fill the MENUE Authorization

                If CBool(lstUserAndGroupsSelected.SelectedItems(0).SubItems(1).Text) Then
                    Dim oUserGroup As New modUserGroup
                    'check if the select is a user or an usergroup-->1=usergroup; 0=user
                    m_IDBSystem.GetUserGroups(clsMain.StringToGuid(lstUserAndGroupsSelected.SelectedItems(0).SubItems(0).Text), oUserGroup)
                    ' For a system administrator the list and both select buttons are disabled and
                    ' no stored rights are read, so the list shows only the default rows, all
                    ' checked.
                    If oUserGroup.IsSystemAdministrator = True Then
                        lstAuthorization.Enabled = False
                        cmdDeselectAll.Enabled = False
                        cmdSelectAll.Enabled = False
                    Else
                        lstAuthorization.Enabled = True
                        cmdDeselectAll.Enabled = True
                        cmdSelectAll.Enabled = True
                        ' Returning False here skips setting the last ID, so the list stays empty
                        ' and nothing is recorded for saving.
                        If m_IDBSystem.GetAppAuthUserGroup(oAppAuth_Menu, clsMain.StringToGuid(lstUserAndGroupsSelected.SelectedItems(0).SubItems(0).Text)) = False Then
                            Return False
                        End If
                    End If

                Else
                    Dim oUser As New modUser
                    'check if the select is a user or an usergroup-->1=usergroup; 0=user
                    m_IDBSystem.GetUsers(clsMain.StringToGuid(lstUserAndGroupsSelected.SelectedItems(0).SubItems(0).Text), oUser)
                    If oUser.IsSystemAdministrator = True Then
                        lstAuthorization.Enabled = False
                        cmdDeselectAll.Enabled = False
                        cmdSelectAll.Enabled = False
                    Else
                        lstAuthorization.Enabled = True
                        cmdDeselectAll.Enabled = True
                        cmdSelectAll.Enabled = True
                        ' Same as the group branch, but stored rights are read per user.
                        If m_IDBSystem.GetAppAuthUser(oAppAuth_Menu, clsMain.StringToGuid(lstUserAndGroupsSelected.SelectedItems(0).SubItems(0).Text)) = False Then
                            Return False
                        End If
                    End If
                End If

                'and add here it's menue name

                FillAllMenues()


                If oAppAuth_Menu.Values.Count > 0 Then
                    For Each oListItem In lstAuthorization.Items
                        ' Column 3 holds the menu ID, which is also the dictionary key; a matching
                        ' row is removed and added again with the stored check state, type and
                        ' authorization ID, so menus without a stored record stay checked by
                        ' default.
                        If oAppAuth_Menu.ContainsKey(CInt(oListItem.SubItems(3).Text)) Then
                            oListItem.Remove()
                            PutAuthorizationItemIntoListView(oAppAuth_Menu.Item(CInt(oListItem.SubItems(3).Text)).MenuID, _
                                                                oAppAuth_Menu.Item(CInt(oListItem.SubItems(3).Text)).Authorized, _
                                                                oAppAuth_Menu.Item(CInt(oListItem.SubItems(3).Text)).MenueType, _
                                                                oAppAuth_Menu.Item(CInt(oListItem.SubItems(3).Text)).AuthorizationID)
                        End If
                    Next
                End If

                ' Column 0 is the caption. The order is set to Descending before the handler is
                ' called: if the sorter already sorts on column 0 the handler flips it to
                ' Ascending, otherwise it switches to column 0 and Ascending, so the list always
                ' ends up ascending by caption.
                ce = New ColumnClickEventArgs(0)
                m_lvwColumnSorter_lstAuthorization.Order = SortOrder.Descending
                lstAuthorization_ColumnClick(Nothing, ce)
                ' Text of the item is the same value as SubItems(0), the ID written by the fill
                ' method.
                m_guidLastUserOrGroupID = clsMain.StringToGuid(lstUserAndGroupsSelected.SelectedItems(0).Text)
                ' The text "True" or "False" is converted to Boolean without a cast, which
                ' compiles because Option Strict is Off.
                m_bLastUserOrGroupWasUserGroup = lstUserAndGroupsSelected.SelectedItems(0).SubItems(1).Text

            Else
                'User a nothing selected, clear screen
                lstAuthorization.Items.Clear()
                ' With nothing or several selected, the empty last ID keeps the save checks in the
                ' handlers from writing anything.
                m_guidLastUserOrGroupID = Guid.Empty

            End If

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowAuthorization", , , m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Grants every allowed menu to each user or group selected in the available list, then reloads
    ''' the selected list. The available list is read with the same layout: ID as item text and the
    ''' group flag in column 1.
    ''' </summary>
    Private Sub AddUserOrGroupToSelectedForMenueAuth()
        Dim oListItem As ListViewItem
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Pending edits for the user or group shown last are saved first, because the reload
            ' at the end clears the checkbox list and they would be lost.
            If lstUsersAndGroupsAvailable.SelectedItems.Count > 0 Then
                'first save the last selected authorization values
                If m_guidLastUserOrGroupID <> Guid.Empty Then
                    'check if they have been changed
                    If m_bSaveValues = True Then
                        'if yes save
                        SaveAuthorization()
                        m_bSaveValues = False
                    End If

                End If
                'now save the newly selected values
                For Each oListItem In lstUsersAndGroupsAvailable.SelectedItems
                    ' Existing rights are deleted first, so adding a user or group that is already
                    ' selected resets it to all rights granted instead of adding duplicates.
                    m_IDBSystem.DeleteAppAuthOfUserOrGroup(CBool(oListItem.SubItems(1).Text), clsMain.StringToGuid(oListItem.Text))

                    'give the user or group all possible authorisation of the menue
                    For Each oCommandBarButton As XtremeCommandBars.CommandBarButton In m_MenuImage.ButtonList.Values
                        If m_I_AppAuth.IsMenueAllowedInThisVersion(oCommandBarButton.Id) = True Then
                            ' Each right gets a new authorization ID and is stored as granted;
                            ' buttons are stored with type "Menue" and popups with type "Popup".
                            m_IDBSystem.AddAuthorisationForThisUserOrGroup(CBool(oListItem.SubItems(1).Text), clsMain.StringToGuid(oListItem.Text), Guid.NewGuid, oCommandBarButton.Id, True, "Menue")
                        End If
                    Next
                    For Each oCommandBarPopup As XtremeCommandBars.CommandBarPopup In m_MenuImage.PopUpList.Values
                        If m_I_AppAuth.IsMenueAllowedInThisVersion(oCommandBarPopup.Id) = True Then
                            m_IDBSystem.AddAuthorisationForThisUserOrGroup(CBool(oListItem.SubItems(1).Text), clsMain.StringToGuid(oListItem.Text), Guid.NewGuid, oCommandBarPopup.Id, True, "Popup")
                        End If
                    Next
                Next
                'refresh the selected user and or Groups
                FillUserAndGroupsForMenueAuthorizationSelected()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AddUserOrGroupToSelectedForMenueAuth", , , m_ILogError, ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes all stored rights of each selected user or group and reloads the selected list from
    ''' the database. Pending checkbox edits are not saved first.
    ''' </summary>
    Private Sub RemoveUserOrGroupToSelectedForMenueAuth()
        Dim oListItem As ListViewItem
        Try
            Me.Cursor = Cursors.WaitCursor
            If lstUserAndGroupsSelected.SelectedItems.Count > 0 Then
                For Each oListItem In lstUserAndGroupsSelected.SelectedItems
                    m_IDBSystem.DeleteAppAuthOfUserOrGroup(CBool(oListItem.SubItems(1).Text), clsMain.StringToGuid(oListItem.Text))
                Next
                'refresh the selected user and or Groups
                FillUserAndGroupsForMenueAuthorizationSelected()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveUserOrGroupToSelectedForMenueAuth", , , m_ILogError, ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Clicking the column already sorted flips the order; clicking another column sorts it
    ''' ascending. Sort applies the sorter set on the list.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUsersAndGroupsAvailable.ColumnClick
        Try
            ' ShowAuthorization passes Nothing as sender but a real argument; only a missing
            ' argument is ignored.
            If e Is Nothing Then Exit Sub
            If e.Column = m_lvwColumnSorter_lstUsersAndGroupsAvailable.SortColumn Then
                If m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = SortOrder.Ascending Then
                    m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = SortOrder.Descending
                Else
                    m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = SortOrder.Ascending
                End If
            Else
                m_lvwColumnSorter_lstUsersAndGroupsAvailable.SortColumn = e.Column
                m_lvwColumnSorter_lstUsersAndGroupsAvailable.Order = SortOrder.Ascending
            End If
            lstUsersAndGroupsAvailable.Sort()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_ColumnClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke disposes the running timer and starts a new one that fires once after
    ''' TEXT_CHANGED_WAIT_TIME milliseconds, since the period is Infinite. Typing within that wait
    ''' keeps restarting it, so the refill runs only once after the user pauses.
    ''' </summary>
    Private Sub txtSearchUserAndGroups_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchUserAndGroups.TextChanged
        Try
            If Not tmrTextChanged_txtSearchUserAndGroups Is Nothing Then
                tmrTextChanged_txtSearchUserAndGroups.Dispose()
            End If
            tmrTextChanged_txtSearchUserAndGroups = New Threading.Timer( _
                                New Threading.TimerCallback( _
                                AddressOf TextChangedTimerFinished_txtSearchUserAndGroups), 0, _
                                TEXT_CHANGED_WAIT_TIME, Threading.Timeout.Infinite)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtSearchUserAndGroups_TextChanged", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle-or-switch sorting rule as the available list.
    ''' </summary>
    Private Sub lstUserAndGroupsSelected_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUserAndGroupsSelected.ColumnClick
        Try
            If e Is Nothing Then Exit Sub
            If e.Column = m_lvwColumnSorter_lstUserAndGroupsSelected.SortColumn Then
                If m_lvwColumnSorter_lstUserAndGroupsSelected.Order = SortOrder.Ascending Then
                    m_lvwColumnSorter_lstUserAndGroupsSelected.Order = SortOrder.Descending
                Else
                    m_lvwColumnSorter_lstUserAndGroupsSelected.Order = SortOrder.Ascending
                End If
            Else
                m_lvwColumnSorter_lstUserAndGroupsSelected.SortColumn = e.Column
                m_lvwColumnSorter_lstUserAndGroupsSelected.Order = SortOrder.Ascending
            End If
            lstUserAndGroupsSelected.Sort()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserAndGroupsSelected_ColumnClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for all three search options; any change refills with the chosen filter.
    ''' </summary>
    Private Sub optSearchAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSearchUser.Click, optSearchUsergroup.Click, optSearchAll.Click
        Try
            FillUserAndGroupsForMenueAuthorization()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "optSearchAll_Click", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle-or-switch rule; ShowAuthorization relies on it to force an ascending sort by
    ''' caption.
    ''' </summary>
    Private Sub lstAuthorization_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAuthorization.ColumnClick
        Try
            If e Is Nothing Then Exit Sub
            If e.Column = Me.m_lvwColumnSorter_lstAuthorization.SortColumn Then
                If Me.m_lvwColumnSorter_lstAuthorization.Order = SortOrder.Ascending Then
                    Me.m_lvwColumnSorter_lstAuthorization.Order = SortOrder.Descending
                Else
                    Me.m_lvwColumnSorter_lstAuthorization.Order = SortOrder.Ascending
                End If
            Else
                Me.m_lvwColumnSorter_lstAuthorization.SortColumn = e.Column
                Me.m_lvwColumnSorter_lstAuthorization.Order = SortOrder.Ascending
            End If
            'sort the items
            Me.lstAuthorization.Sort()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstAuthorization_ColumnClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the available list adds its selected entries, same as an add button would.
    ''' </summary>
    Private Sub lstUsersAndGroupsAvailable_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUsersAndGroupsAvailable.DoubleClick
        Try
            AddUserOrGroupToSelectedForMenueAuth()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_DoubleClick", , , m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUsersAndGroupsAvailable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUsersAndGroupsAvailable.SelectedIndexChanged
        Try

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUsersAndGroupsAvailable_SelectedIndexChanged", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the selected list removes the rights of its selected entries without asking.
    ''' </summary>
    Private Sub lstUserAndGroupsSelected_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUserAndGroupsSelected.DoubleClick
        Try
            RemoveUserOrGroupToSelectedForMenueAuth()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserAndGroupsSelected_DoubleClick", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the new selection is shown, because ShowAuthorization overwrites both the
    ''' checkbox list and the last ID; saving afterwards would write the new list to the wrong user
    ''' or group.
    ''' </summary>
    Private Sub lstUserAndGroupsSelected_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUserAndGroupsSelected.SelectedIndexChanged
        Try
            If m_guidLastUserOrGroupID <> Guid.Empty Then
                'check if they have been changed
                If m_bSaveValues = True Then
                    'if yes save
                    SaveAuthorization()
                    m_bSaveValues = False
                End If
            End If
            'now show the selected values
            ShowAuthorization()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserAndGroupsSelected_SelectedIndexChanged", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validated fires when focus leaves the checkbox list, so any visit marks the values for
    ''' saving, whether or not a checkbox changed.
    ''' </summary>
    Private Sub lstAuthorization_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAuthorization.Validated
        Try
            'set the vaules to be saved befor change the item
            m_bSaveValues = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstAuthorization_Validated", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pending edits are written before the dialog result is set, since setting it closes a modal
    ''' dialog; ShowAuthorization then reloads the list from what was saved.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            'if the last value is changed then save it before closing the dialog
            If m_guidLastUserOrGroupID <> Guid.Empty Then
                'check if they have been changed
                If m_bSaveValues = True Then
                    'if yes save
                    SaveAuthorization()
                    m_bSaveValues = False
                End If
            End If

            ShowAuthorization()
            DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the dirty flag directly, so the bulk change is saved on the next switch, add or OK.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim lstItem As ListViewItem
        Try
            'check all items
            For Each lstItem In lstAuthorization.Items
                lstItem.Checked = True
            Next
            m_bSaveValues = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdSelectAll_Click", , , m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecking every row marks all menus as denied once saved; the dirty flag is set the same
    ''' way as for select all.
    ''' </summary>
    Private Sub cmdDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeselectAll.Click
        Dim lstItem As ListViewItem
        Try
            'uncheck all items
            For Each lstItem In lstAuthorization.Items
                lstItem.Checked = False
            Next
            m_bSaveValues = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdDeselectAll_Click", , , m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
