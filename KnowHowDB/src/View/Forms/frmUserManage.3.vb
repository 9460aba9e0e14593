' Drives the user tab of the user-management form and the group list of the user-group tab. It
' sorts list columns, searches, creates, edits and deletes users, and assigns groups to the
' selected user. Selecting exactly one user in lstUser_User decides what the active-group list
' shows, and add or remove actions write through m_IDBSystem and then refill the lists from the
' database. Search boxes are debounced with one-shot System.Threading timers whose callbacks
' marshal back to the UI thread before refilling. List rows carry IDs as text in column 0, turned
' back into GUIDs with clsMain.StringToGuid, and flag columns are read back with CBool, so fill
' methods and readers must agree on column order.
Imports ch.daltador.utils.Divers
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

Namespace View.Forms
Partial Public Class frmUserManage
    Inherits System.Windows.Forms.Form

    '' Ordering on the List Views.

    '' Search in user list
    ''
    '' Searching a text entry in a listview while you enter the text is
    '' a complicated process, since the issue a select or filter when 
    '' the event textchanged would quickly become very slow, esp. if
    '' user queries are implemented.
    ''
    '' Therefore, select or filter is designed in a slightly more intelligent
    '' way. The select or filter proc waits 500 ms after the last user
    '' input. ONLY then, the select or filter will actually be done.
    '' If the user has writen more letters within 500 ms, the waiting time
    '' will restart from 0.
    ''
    '' How to implement:
    ''
    '' - one System.Threading.Timer per search field to implement the 500 ms waiting
    '' - a textchanged will dispose any created timer.
    '' - a textchanged will then create a new timer, which elapses if not changed
    '' again within 500 ms
    ''
    '' - this should keep process load relatively low, and speed up searches.


#Region "tab UserGroup         ===================================================================================        tab UserGroup      "


#Region "Keys, Click etc.      ===================================================================================      Keys, Click etc.      "


    ''' <summary>
    ''' Sorts the user list ( lstUser_Users ) by column
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstUser_User_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUser_User.ColumnClick
        ' Each click either toggles the direction of the column already sorted or switches to the
        ' clicked column in ascending order; the sorter field keeps this state between clicks and
        ' Sort() reapplies it. Example: sorted on column 0, a click on column 2 gives column 2
        ' ascending, a second click on 2 gives descending, a third gives ascending again.
        Try
            With Me
                If Not e Is Nothing Then
                    ''If pressed the same column then Set Order
                    If e.Column = .m_lvwColumnSorter_lstUser_User.SortColumn Then

                        If .m_lvwColumnSorter_lstUser_User.Order = Windows.Forms.SortOrder.Ascending Then
                            .m_lvwColumnSorter_lstUser_User.Order = Windows.Forms.SortOrder.Descending
                        Else
                            .m_lvwColumnSorter_lstUser_User.Order = Windows.Forms.SortOrder.Ascending
                        End If
                    Else
                        ''Reset the order
                        .m_lvwColumnSorter_lstUser_User.SortColumn = e.Column
                        .m_lvwColumnSorter_lstUser_User.Order = Windows.Forms.SortOrder.Ascending
                    End If
                    '' Sort
                    .lstUser_User.Sort()

                End If

            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUser_User_ColumnClick", "", True, Me.m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts the available user group list ( lstUser_UserGroupAvail ) by column
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstUser_UserGroupAvail_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUser_UserGroupAvail.ColumnClick
        ' Same toggle rule as the user list, but on this list's own sorter field, so each list
        ' remembers its sort column and direction independently.
        Try
            With Me
                If Not e Is Nothing Then
                    ''If pressed the same column then Set Order
                    If e.Column = .m_lvwColumnSorter_lstUser_UserGroupAvail.SortColumn Then

                        If .m_lvwColumnSorter_lstUser_UserGroupAvail.Order = Windows.Forms.SortOrder.Ascending Then
                            .m_lvwColumnSorter_lstUser_UserGroupAvail.Order = Windows.Forms.SortOrder.Descending
                        Else
                            .m_lvwColumnSorter_lstUser_UserGroupAvail.Order = Windows.Forms.SortOrder.Ascending
                        End If
                    Else
                        ''Reset the order
                        .m_lvwColumnSorter_lstUser_UserGroupAvail.SortColumn = e.Column
                        .m_lvwColumnSorter_lstUser_UserGroupAvail.Order = Windows.Forms.SortOrder.Ascending
                    End If
                    '' Sort
                    .lstUser_UserGroupAvail.Sort()

                End If

            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUser_UserGroupAvail_ColumnClick", "", True, Me.m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts the active user group list ( lstUser_UserGroupActive ) by column
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstUser_UserGroupActive_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUser_UserGroupActive.ColumnClick
        ' Same toggle rule again, kept in the sorter field of the active-group list.
        Try
            With Me
                If Not e Is Nothing Then
                    ''If pressed the same column then Set Order
                    If e.Column = .m_lvwColumnSorter_lstUser_UserGroupActive.SortColumn Then

                        If .m_lvwColumnSorter_lstUser_UserGroupActive.Order = Windows.Forms.SortOrder.Ascending Then
                            .m_lvwColumnSorter_lstUser_UserGroupActive.Order = Windows.Forms.SortOrder.Descending
                        Else
                            .m_lvwColumnSorter_lstUser_UserGroupActive.Order = Windows.Forms.SortOrder.Ascending
                        End If
                    Else
                        ''Reset the order
                        .m_lvwColumnSorter_lstUser_UserGroupActive.SortColumn = e.Column
                        .m_lvwColumnSorter_lstUser_UserGroupActive.Order = Windows.Forms.SortOrder.Ascending
                    End If
                    '' Sort
                    .lstUser_UserGroupActive.Sort()

                End If

            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUser_UserGroupActive_ColumnClick", "", True, Me.m_ILogError, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Searching for a user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtUser_SearchUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUser_SearchUser.TextChanged
        Try
            ' Disposing the previous timer stops its pending countdown, so every keystroke
            ' restarts the wait and only a pause in typing lets the user list refill.
            If Me.tmrTextChanged_tabUser_lstUser IsNot Nothing Then
                Me.tmrTextChanged_tabUser_lstUser.Dispose()
            End If

            ' The due time is the wait constant and the period is Timeout.Infinite, so the timer
            ' fires once. Its callback runs on a thread-pool thread, which is why the callback
            ' marshals back to the form before touching controls. Keeping the timer in a field
            ' also keeps it referenced until it fires.
            Me.tmrTextChanged_tabUser_lstUser = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf TextChangedTimerFinished_tabUser_lstUser), 0, TEXT_CHANGED_WAIT_TIME, System.Threading.Timeout.Infinite)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtUser_SearchUser_TextAlignChanged", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Searching for a user group
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtUser_SearchUserGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUser_SearchUserGroup.TextChanged
        Try
            ' Same debounce as the user search, with its own timer field, so typing in one search
            ' box does not cancel the other box's pending refresh.
            If Me.tmrTextChanged_tabUser_lstUserGroupAvail IsNot Nothing Then
                Me.tmrTextChanged_tabUser_lstUserGroupAvail.Dispose()
            End If

            Me.tmrTextChanged_tabUser_lstUserGroupAvail = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf TextChangedTimerFinished_tabUser_lstUserGroupsAvail), 0, TEXT_CHANGED_WAIT_TIME, System.Threading.Timeout.Infinite)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtUser_SearchUserGroup_TextChanged", "", True, Me.m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Create a new user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUser_UserNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUser_UserNew.Click
        Try

            Dim frmUserNewEdit As frmUserNewEdit
            ' The same object is handed to the dialog and then to CreateUser, so whatever the
            ' dialog writes into it is what gets stored.
            Dim User As New modUser

            frmUserNewEdit = New frmUserNewEdit(User, m_IDBSystem.LogedInUser.TS_User_UserLanguage)
            If frmUserNewEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Lists are refreshed only when CreateUser reports success; a cancelled dialog or
                ' a failed insert leaves every list as it was.
                If m_IDBSystem.CreateUser(User) Then
                    TabUserFillUsers()
                    TabUserGroupFillUserAvail()
                    FillUserAndGroupsForMenueAuthorization()
                    ' The standard groups are attached using the ID read from the same user object
                    ' after CreateUser has run.
                    m_IDBSystem.AddStandardUserGroupsToThisUser(User.TS_User_UserID)
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUser_UserNew_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Edit a user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUser_UserEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUser_UserEdit.Click
        Try

            Dim User As New modUser
            Dim frmUserNewEdit As frmUserNewEdit

                ' Editing works on exactly one selected user. Column 0 holds the user ID as text,
                ' which is turned back into a GUID to reload the record through GetUsers, so the
                ' dialog edits the stored user rather than the displayed columns.
                If lstUser_User.SelectedItems.Count = 1 Then
                    If m_IDBSystem.GetUsers(clsMain.StringToGuid(lstUser_User.SelectedItems(0).Text), User) Then
                        frmUserNewEdit = New frmUserNewEdit(User, m_IDBSystem.LogedInUser.TS_User_UserLanguage)
                    If frmUserNewEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If m_IDBSystem.SaveUser(User) Then
                            TabUserFillUsers()
                            TabUserGroupFillUserAvail()
                            FillUserAndGroupsForMenueAuthorization()
                        End If
                    End If
                    Else
                    ' Reached when GetUsers reports no user for the selected ID.
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 2), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                    End If
                Else
                ' Shown when no user or several users are selected.
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 4), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUser_UserEdit_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Removes a user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUser_UserRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUser_UserRemove.Click
        Try

                ' Deletion also needs exactly one selected user; every other selection count falls
                ' through to the message at the end.
                If lstUser_User.SelectedItems.Count = 1 Then

                '' Is this the standard admin?
                If Not CBool(lstUser_User.SelectedItems(0).SubItems(1).Text) Then

                    ' Column 1 holds the system-user flag as text, written by TabUserFillUsers and
                    ' turned back into a Boolean with CBool; system users go to the message in the
                    ' Else branch. This check then keeps the logged-in user from deleting their
                    ' own account.
                    If clsMain.StringToGuid(lstUser_User.SelectedItems(0).SubItems(0).Text) = m_IDBSystem.LogedInUser.TS_User_UserID Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 8), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                        Exit Sub
                    End If


                    ' Only a Yes answer deletes. TabUserFillUsers runs first after a successful
                    ' delete, which clears the selection, so TabUserFillUserGroupsActive then just
                    ' empties the active list; the remaining calls rebuild the other lists that
                    ' could still show the removed user.
                    If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 6), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then

                        If m_IDBSystem.DeleteUser(clsMain.StringToGuid(lstUser_User.SelectedItems(0).Text)) Then

                            TabUserFillUsers()
                            TabUserFillUserGroupsActive()
                            TabUserFillUserGroupsAvail()
                            TabUserGroupFillUserAvail()
                            FillUserAndGroupsForMenueAuthorization()
                            FillUserAndGroupsForMenueAuthorizationSelected()
                        End If
                    End If
                Else
                    ' Shown when the selected user carries the system-user flag.
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 7), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                End If
            Else

                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 1), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUser_UserRemove_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Add or single user group to a single user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUser_UserGroupAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUser_UserGroupAdd.Click
        Try

            ' The button and the double-click on the available list share this method, so both
            ' paths apply the same duplicate check and refresh.
            AddUserGroupToThisUser()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroupAdd_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remove single user group from a user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdUser_UserGroupRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUser_UserGroupRemove.Click
        Try

            ' The button and the double-click on the active list share this method and its
            ' protection rules.
            RemoveUserGroupOfThisUser()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroupRemove_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Add a available user group to user via double click.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstUser_UserGroupAvail_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUser_UserGroupAvail.DoubleClick
        Try
            AddUserGroupToThisUser()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUser_UserGroupAvail_DoubleClick", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUser_UserGroupAvail_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUser_UserGroupAvail.DragDrop

    End Sub

    Private Sub lstUser_UserGroupAvail_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUser_UserGroupAvail.DragEnter

    End Sub

    Private Sub lstUser_UserGroupAvail_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUser_UserGroupAvail.ItemDrag

    End Sub

    ''' <summary>
    ''' Remove a user group via double click from single user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstUser_UserGroupActive_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUser_UserGroupActive.DoubleClick
        Try
            RemoveUserGroupOfThisUser()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUser_UserGroupActive_DoubleClick", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUser_UserGroupActive_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUser_UserGroupActive.DragDrop

    End Sub

    Private Sub lstUser_UserGroupActive_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUser_UserGroupActive.DragEnter

    End Sub

    Private Sub lstUser_UserGroupActive_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUser_UserGroupActive.ItemDrag

    End Sub

#End Region

#Region "Fill the TreeUser     ===================================================================================     Fill the TreeUser       "

    ''' <summary>
    ''' Get all users and fill them into the treview.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabUserFillUsers()
        Dim objSort As Object
        Dim lstUser As List(Of modUser)
        Dim lItem As ListViewItem
        Dim User As modUser

        Try

            lstUser = New List(Of modUser)
            ' The search box text is passed as a filter, so only matching users are listed; this
            ' is also the refill that the debounced timer ends up calling.
            m_IDBSystem.GetUsers(Me.txtUser_SearchUser.Text, lstUser)

            ' The sorter is detached while items are added, so the ListView does not re-sort on
            ' every insert; assigning it back at the end sorts the complete list once, by the
            ' current column and order.
            objSort = Me.lstUser_User.ListViewItemSorter
            Me.lstUser_User.ListViewItemSorter = Nothing
            Me.lstUser_User.Items.Clear()

            For Each User In lstUser
                ' Column layout relied on elsewhere: 0 is the user ID text read back by
                ' StringToGuid, and 1 is the system-user flag read with CBool by the remove
                ' methods. The name, remarks, language and online state follow.
                lItem = New ListViewItem(User.TS_User_UserID.ToString)
                lItem.SubItems.Add(User.TS_User_IsSystemUser)
                lItem.SubItems.Add(User.TS_User_UserName)
                lItem.SubItems.Add(User.TS_User_UserRemarks)
                lItem.SubItems.Add(User.TS_User_UserLanguage)
                lItem.SubItems.Add(User.TS_User_UserOnline)

                Me.lstUser_User.Items.Add(lItem)
            Next

            Me.lstUser_User.ListViewItemSorter = objSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserFillUsers", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fill Tabusergroup usergroup available list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabUserFillUserGroupsAvail()
        Dim objSort As Object
        Dim lstUserGroup As List(Of modUserGroup)
        Dim lItem As ListViewItem
        Dim UserGroup As modUserGroup

        Try

            lstUserGroup = New List(Of modUserGroup)
            ' A failed GetUserGroups leaves the current items untouched, because the method
            ' returns before the list is cleared.
            If Not m_IDBSystem.GetUserGroups(Me.txtUser_SearchUserGroup.Text, lstUserGroup) Then
                Exit Sub
            End If

            ' Same detach, clear and reattach of the sorter as in TabUserFillUsers.
            objSort = Me.lstUser_UserGroupAvail.ListViewItemSorter
            Me.lstUser_UserGroupAvail.ListViewItemSorter = Nothing
            Me.lstUser_UserGroupAvail.Items.Clear()

            For Each UserGroup In lstUserGroup
                ' Column 0 holds the group ID, which AddUserGroupToThisUser compares against
                ' column 0 of the active list.
                lItem = New ListViewItem(UserGroup.UserGroupID.ToString)
                lItem.SubItems.Add(UserGroup.UserGroup)
                Me.lstUser_UserGroupAvail.Items.Add(lItem)
            Next

            Me.lstUser_UserGroupAvail.ListViewItemSorter = objSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserFillUserGroupsAvail", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fill tabuser the active list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabUserFillUserGroupsActive()
        Dim objSort As Object
        Dim lstUserGroup As List(Of modUserGroup)
        Dim lItem As ListViewItem
        Dim UserGroup As modUserGroup

        Try

            lstUserGroup = New List(Of modUserGroup)
            ' The active list belongs to one user, so when no user or several users are selected
            ' it is emptied and left empty.
            If lstUser_User.SelectedItems.Count = 1 Then
                ' An empty filter string is passed, so all groups of the user are loaded whatever
                ' the search boxes contain.
                m_IDBSystem.GetUserGroups(clsMain.StringToGuid(lstUser_User.SelectedItems(0).Text), "", lstUserGroup)
            Else
                lstUser_UserGroupActive.Items.Clear()
                Exit Sub
            End If

            objSort = Me.lstUser_UserGroupActive.ListViewItemSorter
            Me.lstUser_UserGroupActive.ListViewItemSorter = Nothing
            Me.lstUser_UserGroupActive.Items.Clear()

            For Each UserGroup In lstUserGroup
                ' Columns: 0 group ID, 1 all-users flag, 2 system-administrator flag, 3 name.
                ' RemoveUserGroupOfThisUser reads columns 1 and 2 with CBool.
                lItem = New ListViewItem(UserGroup.UserGroupID.ToString)
                lItem.SubItems.Add(UserGroup.IsAllUsers)
                lItem.SubItems.Add(UserGroup.IsSystemAdministrator)
                lItem.SubItems.Add(UserGroup.UserGroup)
                Me.lstUser_UserGroupActive.Items.Add(lItem)
            Next

            Me.lstUser_UserGroupActive.ListViewItemSorter = objSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserFillUserGroupsActive", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add user group to this user via doubleclick
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddUserGroupToThisUser()
        Dim bAdd As Boolean
        Dim lItem As ListViewItem
        Dim lItem2 As ListViewItem
        Dim UserGroup As modUserGroup

        Try
            bAdd = True
            ' Nothing happens without exactly one target user. With one user but no available
            ' group selected, only the two group lists are refilled.
            If Me.lstUser_User.SelectedItems.Count = 1 Then
                If lstUser_UserGroupAvail.SelectedItems.Count > 0 Then
                    For Each lItem In lstUser_UserGroupAvail.SelectedItems
                        ' bAdd is reset for each group, so one duplicate does not block the
                        ' remaining selected groups.
                        bAdd = True

                        '' Is the item alreadye in active list?
                        For Each lItem2 In Me.lstUser_UserGroupActive.Items
                            ' The inner loop does not stop at the first match; any match in the
                            ' active list sets bAdd to False, so a group already assigned is
                            ' skipped without a message.
                            If clsMain.StringToGuid(lItem.SubItems(0).Text) = clsMain.StringToGuid(lItem2.SubItems(0).Text) Then
                                bAdd = False
                            End If
                        Next

                        If bAdd Then
                            m_IDBSystem.AddUserGroupToThisUser(clsMain.StringToGuid(Me.lstUser_User.SelectedItems(0).Text), clsMain.StringToGuid(lItem.SubItems(0).Text))

                            ' When the target is the logged-in user, the group is also loaded and
                            ' appended to that user's in-memory group list, so the running session
                            ' reflects the new assignment.
                            If clsMain.StringToGuid(Me.lstUser_User.SelectedItems(0).Text) = m_IDBSystem.LogedInUser.TS_User_UserID Then
                                UserGroup = New modUserGroup
                                m_IDBSystem.GetUserGroups(clsMain.StringToGuid(lItem.SubItems(0).Text), UserGroup)
                                m_IDBSystem.LogedInUser.UserGroups.Add(UserGroup)
                            End If
                        End If
                    Next
                End If
                ' Both lists are rebuilt from the database after the loop, so the display shows
                ' what was stored rather than the loop's own decisions.
                TabUserFillUserGroupsActive()
                TabUserFillUserGroupsAvail()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AddUserGroupToThisUser", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remove user group from this user via double click.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveUserGroupOfThisUser()
        Dim bAdd As Boolean
        Dim lItem As ListViewItem
        Dim UserGroup As modUserGroup
        Try

            bAdd = True
            If Me.lstUser_User.SelectedItems.Count = 1 Then
                If lstUser_UserGroupActive.SelectedItems.Count > 0 Then
                    For Each lItem In lstUser_UserGroupActive.SelectedItems
                        ' Each selected group is checked on its own; a refused group shows its
                        ' message and the loop moves on to the next one.
                        bAdd = True

                        ' Groups flagged as all-users in column 1 are never removed here.
                        If CBool(lItem.SubItems(1).Text) Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 10), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                            bAdd = False
                        End If

                        ' The system-administrator group (column 2) cannot be taken from a system
                        ' user (user column 1); both flags must be true to refuse. Example: the
                        ' administrator group on an ordinary user gives True and False, so the
                        ' removal goes ahead.
                        If CBool(lItem.SubItems(2).Text) And CBool(lstUser_User.SelectedItems(0).SubItems(1).Text) Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 11), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                            bAdd = False
                        End If


                        If bAdd Then
                            m_IDBSystem.RemoveUserGroupOfThisUser(clsMain.StringToGuid(Me.lstUser_User.SelectedItems(0).Text), clsMain.StringToGuid(lItem.SubItems(0).Text))

                            ' This mirrors the removal in the logged-in user's in-memory groups.
                            ' Exit For leaves the loop right after Remove, so the collection is
                            ' not enumerated again after it has been modified.
                            If clsMain.StringToGuid(Me.lstUser_User.SelectedItems(0).Text) = m_IDBSystem.LogedInUser.TS_User_UserID Then
                                For Each UserGroup In m_IDBSystem.LogedInUser.UserGroups
                                    If UserGroup.UserGroupID = clsMain.StringToGuid(lItem.SubItems(0).Text) Then
                                        m_IDBSystem.LogedInUser.UserGroups.Remove(UserGroup)
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' The lists are refreshed only when at least one active group was selected.
                    TabUserFillUserGroupsActive()
                    TabUserFillUserGroupsAvail()
                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveUserGroupOfThisUser", "", True, Me.m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Timer elapsed for search in lstUser
    ''' </summary>
    ''' <param name="state"></param>
    ''' <remarks></remarks>
    Private Sub TextChangedTimerFinished_tabUser_lstUser(state As Object)
        Try

            ' Timer callbacks arrive on a worker thread, and controls may only be touched on the
            ' UI thread, so Invoke runs the refill synchronously there. The Else branch covers a
            ' call that already comes from the UI thread.
            If Me.InvokeRequired Then
                Me.Invoke(New DelegateToSearch_tabUser_lstUser(AddressOf TabUserFillUsers))
            Else
                TabUserFillUsers()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_tabUser_lstUser", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Timer elapsed for search in lstUserGroupAvail
    ''' </summary>
    ''' <param name="state"></param>
    ''' <remarks></remarks>
    Private Sub TextChangedTimerFinished_tabUser_lstUserGroupsAvail(state As Object)
        Try

            ' Same marshalling as the user search, here for the available-group refill.
            If Me.InvokeRequired Then
                Me.Invoke(New DelegateToSearch_tabUser_lstUserGroupAvail(AddressOf TabUserFillUserGroupsAvail))
            Else
                TabUserFillUserGroupsAvail()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_tabUser_lstUserGroupsAvail", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a group on the user-group tab reloads both user lists for that group.
    ''' </summary>
    Private Sub lstUserGroup_UserGroup_Click(sender As System.Object, e As System.EventArgs) Handles lstUserGroup_UserGroup.Click
        Try
            TabUserGroupFillUserAvail()
            TabUserGroupFillUserActive()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserGroup_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUserGroup_UserGroup_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles lstUserGroup_UserGroup.KeyUp
        Try
            If lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                ' The arrow keys move the selection without a click, so KeyUp on Up or Down
                ' reloads the lists as well; all other keys are ignored.
                If e.KeyCode = Windows.Forms.Keys.Up Or e.KeyCode = Windows.Forms.Keys.Down Then
                    TabUserGroupFillUserAvail()
                    TabUserGroupFillUserActive()
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserGroup_KeyUp", "", True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sort toggle as the other lists, using the sorter field of the user-group tab's group
    ''' list.
    ''' </summary>
    Private Sub lstUserGroup_UserGroup_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUserGroup_UserGroup.ColumnClick
        Try
            With Me
                If Not e Is Nothing Then
                    ''If pressed the same column then Set Order
                    If e.Column = .m_lvwColumnSorter_lstUserGroup_UserGroup.SortColumn Then

                        If .m_lvwColumnSorter_lstUserGroup_UserGroup.Order = Windows.Forms.SortOrder.Ascending Then
                            .m_lvwColumnSorter_lstUserGroup_UserGroup.Order = Windows.Forms.SortOrder.Descending
                        Else
                            .m_lvwColumnSorter_lstUserGroup_UserGroup.Order = Windows.Forms.SortOrder.Ascending
                        End If
                    Else
                        ''Reset the order
                        .m_lvwColumnSorter_lstUserGroup_UserGroup.SortColumn = e.Column
                        .m_lvwColumnSorter_lstUserGroup_UserGroup.Order = Windows.Forms.SortOrder.Ascending
                    End If
                    '' Sort
                    .lstUserGroup_UserGroup.Sort()

                End If

            End With
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserGroup_ColumnClick", "", True, Me.m_ILogError, ex)
        End Try

    End Sub
#End Region
#End Region


End Class
End Namespace
