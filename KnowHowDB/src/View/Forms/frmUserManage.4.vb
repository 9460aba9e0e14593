' Runs the user-group tab of the user management form: sorting its list views, debounced
' searching, creating, editing and deleting groups, and moving users between the available and
' active lists. It also fills the combined user-and-group list used for menu authorization. Each
' list is rebuilt from an m_IDBSystem query, and the single selected row of lstUserGroup_UserGroup
' decides which group the active-users list and the membership changes refer to. Later code reads
' flags back from that row by column index, so the column order set when the list is filled has to
' stay fixed. After every successful database change, the handlers call the fill methods again so
' that all dependent lists show the new state.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Divers
Imports KnowHowDB.Model.DB

Namespace View.Forms
Partial Public Class frmUserManage
    Inherits System.Windows.Forms.Form

#Region "Definitions"

    '**********************************************************************************************

    '**********************************************************************************************

#End Region

#Region "UserGroup"
    ''' <summary>
    ''' Sorting works by toggling: clicking the column already sorted flips its direction, and
    ''' clicking any other column sorts that column ascending. For example, clicking column 2 twice
    ''' gives ascending and then descending. Clicking column 0 afterwards resets the sort to
    ''' ascending on column 0.
    ''' </summary>
    Private Sub lstUserGroup_UserAvail_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUserGroup_UserAvail.ColumnClick
        Try
            If Not e Is Nothing Then
                ' Determine if clicked column is already the column that is being sorted.
                If e.Column = m_lvwColumnSorter_lstUserGroup_UserAvail.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If m_lvwColumnSorter_lstUserGroup_UserAvail.Order = SortOrder.Ascending Then
                        ' Changing SortColumn or Order alone does not reorder the rows; the Sort
                        ' call below applies the new settings.
                        m_lvwColumnSorter_lstUserGroup_UserAvail.Order = SortOrder.Descending
                    Else
                        m_lvwColumnSorter_lstUserGroup_UserAvail.Order = SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    m_lvwColumnSorter_lstUserGroup_UserAvail.SortColumn = e.Column
                    m_lvwColumnSorter_lstUserGroup_UserAvail.Order = SortOrder.Ascending
                End If
                ' Perform the sort with these new sort options.
                Me.lstUserGroup_UserAvail.Sort()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserAvail_ColumnClick", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the handler for the available list, but keeps its own sorter, so each
    ''' list remembers its own column and direction.
    ''' </summary>
    Private Sub lstUserGroup_UserActive_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstUserGroup_UserActive.ColumnClick
        Try
            If Not e Is Nothing Then
                ' Determine if clicked column is already the column that is being sorted.
                If e.Column = m_lvwColumnSorter_lstUserGroup_UserActive.SortColumn Then
                    ' Reverse the current sort direction for this column.
                    If m_lvwColumnSorter_lstUserGroup_UserActive.Order = SortOrder.Ascending Then
                        m_lvwColumnSorter_lstUserGroup_UserActive.Order = SortOrder.Descending
                    Else
                        m_lvwColumnSorter_lstUserGroup_UserActive.Order = SortOrder.Ascending
                    End If
                Else
                    ' Set the column number that is to be sorted; default to ascending.
                    m_lvwColumnSorter_lstUserGroup_UserActive.SortColumn = e.Column
                    m_lvwColumnSorter_lstUserGroup_UserActive.Order = SortOrder.Ascending
                End If
                ' Perform the sort with these new sort options.
                Me.lstUserGroup_UserActive.Sort()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserActive_ColumnClick", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Debounces the group search. Each keystroke throws away the pending one-shot timer and starts
    ''' a new one. The list is refreshed only once the text has stayed unchanged for
    ''' TEXT_CHANGED_WAIT_TIME milliseconds. For example, five keystrokes typed faster than that
    ''' wait cause one database query after the last keystroke instead of five.
    ''' </summary>
    Private Sub txtUserGroup_SearchUserGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserGroup_SearchUserGroup.TextChanged
        Try
            If Not Me.tmrTextChanged_tabUserGroup_lstUserGroup Is Nothing Then
                Me.tmrTextChanged_tabUserGroup_lstUserGroup.Dispose()
            End If

            ' The arguments are state 0, which the callback ignores, a due time of
            ' TEXT_CHANGED_WAIT_TIME, and a period of -1. A period of -1 means no repeat, so the
            ' timer fires once. The callback runs on a thread-pool thread, not on the UI thread.
            Me.tmrTextChanged_tabUserGroup_lstUserGroup = _
                New System.Threading.Timer( _
                    New System.Threading.TimerCallback(AddressOf Me.TextChangedTimerFinished_tabUserGroup_lstUserGroup), _
                    0, _
                    TEXT_CHANGED_WAIT_TIME, _
                    -1)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtUserGroup_SearchUserGroup_TextChanged", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Debounces the user search for the available-users list, using its own timer so that it does
    ''' not cancel a pending group search.
    ''' </summary>
    Private Sub txtUserGroup_SearchUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserGroup_SearchUser.TextChanged
        Try
            If Not Me.tmrTextChanged_tabUserGroup_lstUserAvail Is Nothing Then
                Me.tmrTextChanged_tabUserGroup_lstUserAvail.Dispose()
            End If

            Me.tmrTextChanged_tabUserGroup_lstUserAvail = _
                New System.Threading.Timer( _
                    New System.Threading.TimerCallback(AddressOf Me.TextChangedTimerFinished_tabUserGroup_lstUserAvail), _
                    0, _
                    TEXT_CHANGED_WAIT_TIME, _
                    -1)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtUserGroup_SearchUser_TextChanged", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The same modUserGroup instance is handed to the dialog and then to CreateUserGroup, so
    ''' whatever the dialog sets on it is what gets stored. Cancelling the dialog, or a False result
    ''' from CreateUserGroup, leaves every list unchanged. On success, the three lists that show
    ''' groups are refilled.
    ''' </summary>
    Private Sub cmdUserGroup_UserGroupNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserGroup_UserGroupNew.Click
        Try
            Dim UserGroup As New modUserGroup
            Using frmtmp As New frmUserGroupNewEdit(UserGroup)
            If frmtmp.ShowDialog = Windows.Forms.DialogResult.OK Then
                If (Me.m_IDBSystem.CreateUserGroup(UserGroup)) Then
                    TabUserGroupFillUserGroups()
                    TabUserFillUserGroupsAvail()
                    FillUserAndGroupsForMenueAuthorization()
                End If
            End If
            End Using

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroup_UserGroupNew_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdUserGroup_UserGroupEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserGroup_UserGroupEdit.Click
        Try
            Dim UserGroup As New modUserGroup
            ' Editing needs exactly one selected group. No selection or a multiple selection shows
            ' language text 1. The group is reloaded from the database by the Guid in column 0, so
            ' the dialog starts from the stored values rather than from the list text.
            If Me.lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                If (Me.m_IDBSystem.GetUserGroups(clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).Text), UserGroup)) Then
                    Using frmtmp As New frmUserGroupNewEdit(UserGroup)
                    If frmtmp.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If (Me.m_IDBSystem.SaveUserGroup(UserGroup)) Then
                            TabUserGroupFillUserGroups()
                            TabUserFillUserGroupsAvail()
                            FillUserAndGroupsForMenueAuthorization()
                        End If
                    End If
                    End Using
                Else
                    ' Shown when the selected ID no longer loads, for example when the group was
                    ' deleted since the list was filled.
                    MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 3), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                End If
            Else
                MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 1), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroup_UserGroupEdit_Click", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A group may be deleted only if it passes three checks in order. It must not be a system
    ''' group (column 1, otherwise text 5). The logged-in user must not belong to it (otherwise text
    ''' 9). The user must then confirm text 6. Exactly one group must be selected, otherwise text 4
    ''' is shown.
    ''' </summary>
    Private Sub cmdUserGroup_UserGroupRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserGroup_UserGroupRemove.Click
        Try
            If Me.lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                ' Column 1 holds the IsSystemGroup flag written as "True" or "False" text by
                ' TabUserGroupFillUserGroups; CBool turns that text back into a Boolean.
                If CBool(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).SubItems(1).Text) = False Then
                    Dim CanRemove As Boolean = True
                    ' Blocks deleting a group the current user belongs to. The loop does not stop
                    ' at the first match, but any single match is enough to set CanRemove to
                    ' False.
                    For Each UsrGrp As modUserGroup In Me.m_IDBSystem.LogedInUser.UserGroups
                        If clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).SubItems(0).Text) = UsrGrp.UserGroupID Then CanRemove = False
                    Next
                    If CanRemove = True Then
                        If MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 6), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "KnowHowDB") = MsgBoxResult.Yes Then
                            If Me.m_IDBSystem.DeleteUserGroup(clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).Text)) Then
                                ' Refills every list that can show the deleted group or depend on
                                ' it. This includes the active and available user lists, because
                                ' the selection that fed them is gone.
                                TabUserGroupFillUserGroups()
                                TabUserGroupFillUserActive()
                                TabUserGroupFillUserAvail()
                                TabUserFillUserGroupsAvail()
                                FillUserAndGroupsForMenueAuthorization()
                                FillUserAndGroupsForMenueAuthorizationSelected()
                            End If
                        End If
                    Else
                        MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 9), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                    End If
                Else
                    MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 5), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                End If
            Else
                MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 4), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroup_UserGroupRemove_Click", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdUserGroup_UserAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserGroup_UserAdd.Click
        Try
            ' Clicking the add button and double-clicking the available list share this method, so
            ' both follow the same duplicate check and refresh.
            AddUserToThisUserGroup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroup_UserAdd_Click", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdUserGroup_UserRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserGroup_UserRemove.Click
        Try
            RemoveUserOfThisUserGroup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdUserGroup_UserRemove_Click", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUserGroup_UserAvail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUserGroup_UserAvail.DoubleClick
        Try
            AddUserToThisUserGroup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserAvail_DoubleClick", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUserGroup_UserAvail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUserGroup_UserAvail.DragDrop
    End Sub

    Private Sub lstUserGroup_UserAvail_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUserGroup_UserAvail.DragEnter
    End Sub

    Private Sub lstUserGroup_UserAvail_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUserGroup_UserAvail.ItemDrag
    End Sub

    Private Sub lstUserGroup_UserActive_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUserGroup_UserActive.DoubleClick
        Try
            RemoveUserOfThisUserGroup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstUserGroup_UserActive_DoubleClick", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstUserGroup_UserActive_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUserGroup_UserActive.DragDrop
    End Sub

    Private Sub lstUserGroup_UserActive_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUserGroup_UserActive.DragEnter
    End Sub

    Private Sub lstUserGroup_UserActive_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUserGroup_UserActive.ItemDrag
    End Sub

    ''' <summary>
    ''' Rebuilds the group list from the search text. Column 0 holds the ID, columns 1 to 3 hold the
    ''' system, all-users and administrator flags, column 4 holds the name and column 5 the remarks.
    ''' The Boolean flags are added as text, so they appear as "True" or "False".
    ''' </summary>
    Private Sub TabUserGroupFillUserGroups()
        Try
            Dim colUserGroups As New List(Of modUserGroup)
            m_IDBSystem.GetUserGroups(Me.txtUserGroup_SearchUserGroup.Text, colUserGroups)

            Dim lstSort As Object
            ' The sorter is detached while rows are added so that each Add does not trigger a
            ' sort. It is put back afterwards, which keeps the column and direction the user
            ' chose.
            lstSort = Me.lstUserGroup_UserGroup.ListViewItemSorter
            Me.lstUserGroup_UserGroup.ListViewItemSorter = Nothing

            Me.lstUserGroup_UserGroup.Items.Clear()
            For Each usr As modUserGroup In colUserGroups
                Dim itmData As New ListViewItem(usr.UserGroupID.ToString)
                ' Indexes 1, 2 and 3 are read back with CBool in the removal and membership code.
                ' Inserting or reordering columns here would make those checks read the wrong
                ' flag.
                itmData.SubItems.Add(usr.IsSystemGroup)
                itmData.SubItems.Add(usr.IsAllUsers)
                itmData.SubItems.Add(usr.IsSystemAdministrator)
                itmData.SubItems.Add(usr.UserGroup)
                itmData.SubItems.Add(usr.Remarks)
                Me.lstUserGroup_UserGroup.Items.Add(itmData)
            Next

            Me.lstUserGroup_UserGroup.ListViewItemSorter = lstSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserGroupFillUserGroups", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the available-users list, with the user ID in column 0 and the name in column 1. If
    ''' GetUsers returns False, the method exits before Clear, so the previous rows stay visible.
    ''' </summary>
    Private Sub TabUserGroupFillUserAvail()
        Try
            Dim colUsers As New List(Of modUser)
            If Not m_IDBSystem.GetUsers(Me.txtUserGroup_SearchUser.Text, colUsers) Then Exit Sub

            Dim lstSort As Object
            lstSort = Me.lstUserGroup_UserAvail.ListViewItemSorter
            Me.lstUserGroup_UserAvail.ListViewItemSorter = Nothing

            Me.lstUserGroup_UserAvail.Items.Clear()
            For Each usr As modUser In colUsers
                Dim itmData As New ListViewItem(usr.TS_User_UserID.ToString)
                itmData.SubItems.Add(usr.TS_User_UserName)
                Me.lstUserGroup_UserAvail.Items.Add(itmData)
            Next

            Me.lstUserGroup_UserAvail.ListViewItemSorter = lstSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserGroupFillUserAvail", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the members of the single selected group. Column 1 holds the IsSystemUser flag, which
    ''' RemoveUserOfThisUserGroup checks. With no selection or several selected groups, the list is
    ''' emptied and no query is made.
    ''' </summary>
    Private Sub TabUserGroupFillUserActive()
        Try
            Dim colUsers As New List(Of modUser)
            If Me.lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                m_IDBSystem.GetUsers(clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).Text), colUsers)
            Else
                Me.lstUserGroup_UserActive.Items.Clear()
                Exit Sub
            End If
            Dim lstSort As Object
            lstSort = Me.lstUserGroup_UserActive.ListViewItemSorter
            Me.lstUserGroup_UserActive.ListViewItemSorter = Nothing

            Me.lstUserGroup_UserActive.Items.Clear()
            For Each usr As modUser In colUsers
                Dim itmData As New ListViewItem(usr.TS_User_UserID.ToString)
                itmData.SubItems.Add(usr.TS_User_IsSystemUser)
                itmData.SubItems.Add(usr.TS_User_UserName)
                Me.lstUserGroup_UserActive.Items.Add(itmData)
            Next

            Me.lstUserGroup_UserActive.ListViewItemSorter = lstSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabUserFillUserGroupsActive", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds every selected available user to the selected group, skipping users whose ID already
    ''' appears in the active list. For example, if A and B are selected and B is already a member,
    ''' only A is written. Both user lists are refilled whenever exactly one group is selected, even
    ''' if no available user was selected.
    ''' </summary>
    Private Sub AddUserToThisUserGroup()
        Try
            Dim CanAdd As Boolean = True
            If Me.lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                If Me.lstUserGroup_UserAvail.SelectedItems.Count > 0 Then
                    For Each lvtiUsrAvail As ListViewItem In Me.lstUserGroup_UserAvail.SelectedItems
                        ' CanAdd is reset for each user. Without the reset, one user who is
                        ' already a member would block every user after them in the same
                        ' selection.
                        CanAdd = True
                        For Each lvtiUsrActive As ListViewItem In Me.lstUserGroup_UserActive.Items
                            ' IDs are compared as Guids parsed from the column 0 text, not as raw
                            ' strings.
                            If clsMain.StringToGuid(lvtiUsrAvail.SubItems.Item(0).Text) = clsMain.StringToGuid(lvtiUsrActive.SubItems.Item(0).Text) Then CanAdd = False
                        Next
                        If CanAdd = True Then
                            m_IDBSystem.AddUserToThisUserGroup(clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).Text), clsMain.StringToGuid(lvtiUsrAvail.SubItems(0).Text))
                        End If
                    Next
                End If
                TabUserGroupFillUserActive()
                TabUserGroupFillUserAvail()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AddUserToThisUserGroup", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected active users from the selected group, with two guards. A group flagged
    ''' all-users (column 2) refuses any removal and shows text 12. In a system-administrator group
    ''' (column 3), reaching a system user (column 1) shows text 11 and ends the loop.
    ''' </summary>
    Private Sub RemoveUserOfThisUserGroup()
        Try
            Dim CanRemove As Boolean = True
            If Me.lstUserGroup_UserGroup.SelectedItems.Count = 1 Then
                If CBool(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).SubItems(2).Text) = True Then
                    MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 12), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                Else

                    If Me.lstUserGroup_UserActive.SelectedItems.Count > 0 Then
                        For Each lvtiUsrActive As ListViewItem In Me.lstUserGroup_UserActive.SelectedItems
                            CanRemove = True
                            ' The loop stops at the first blocked user. Users processed before
                            ' that user stay removed, and users after them are not touched. For
                            ' example, with X, then system user Y, then Z selected in an
                            ' administrator group, X is removed, the message appears for Y, and Z
                            ' stays a member. The lists are still refreshed afterwards.
                            If (CBool(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).SubItems(3).Text) And CBool(lvtiUsrActive.SubItems(1).Text)) = True Then
                                MsgBox(Me.m_ILanguages.GetLanguageText(Me.Name, 11), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "KnowHowDB")
                                Exit For
                            End If
                            If CanRemove = True Then
                                m_IDBSystem.RemoveUserOfThisUserGroup(clsMain.StringToGuid(Me.lstUserGroup_UserGroup.SelectedItems.Item(0).Text), clsMain.StringToGuid(lvtiUsrActive.SubItems(0).Text))
                            End If
                        Next
                        TabUserGroupFillUserActive()
                        TabUserGroupFillUserAvail()
                    End If

                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveUserOfThisUserGroup", , True, Me.m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Timer callback, called off the UI thread. Invoke runs the fill method on the UI thread and
    ''' waits for it to finish, because the list view and the text box may only be touched from the
    ''' thread that created them.
    ''' </summary>
    Private Sub TextChangedTimerFinished_tabUserGroup_lstUserGroup(ByVal state As Object)
        Try
            If Me.InvokeRequired Then
                Dim d As New DelegateToSearch_tabUserGroup_lstUserGroup(AddressOf TabUserGroupFillUserGroups)
                Me.Invoke(d)
            Else
                TabUserGroupFillUserGroups()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_tabUserGroup_lstUserGroup", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same marshalling as the group search callback, applied to the available-users list.
    ''' </summary>
    Private Sub TextChangedTimerFinished_tabUserGroup_lstUserAvail(ByVal state As Object)
        Try
            If Me.InvokeRequired Then
                Dim d As New DelegateToSearch_tabUserGroup_lstUserAvail(AddressOf TabUserGroupFillUserAvail)
                Me.Invoke(d)
            Else
                TabUserGroupFillUserAvail()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextChangedTimerFinished_tabUserGroup_lstUserAvail", , True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "UserAndGroupTree"
    ''' <summary>
    ''' Builds one list that mixes users and groups for menu authorization, filtered by the same
    ''' search text. The option buttons decide which kinds of entries appear. Column 0 holds the ID,
    ''' and column 1 holds False for a user and True for a group, so entries of both kinds can be
    ''' told apart. For example, with optSearchAll, 3 matching users and 2 matching groups give 5
    ''' rows, 3 of them with False.
    ''' </summary>
    Private Sub FillUserAndGroupsForMenueAuthorization()
        Try
            ' Rows are cleared before the sorter is detached. Clearing needs no sort, so this
            ' order is enough to keep the Add calls below from re-sorting on each new row.
            Me.lstUsersAndGroupsAvailable.Items.Clear()
            Dim lstSort As Object
            lstSort = Me.lstUsersAndGroupsAvailable.ListViewItemSorter
            Me.lstUsersAndGroupsAvailable.ListViewItemSorter = Nothing


            ' Users are added before groups. The row order shown after the sorter is restored
            ' depends on the saved sorter, not on this order of adding.
            If Me.optSearchAll.Checked = True Or Me.optSearchUser.Checked = True Then
                Dim colUsers As New List(Of modUser)
                m_IDBSystem.GetUsers(Me.txtSearchUserAndGroups.Text, colUsers)
                For Each usr As modUser In colUsers
                    Dim itmData As New ListViewItem(usr.TS_User_UserID.ToString)
                    itmData.SubItems.Add(False)
                    itmData.SubItems.Add(usr.TS_User_UserName)
                    Me.lstUsersAndGroupsAvailable.Items.Add(itmData)
                Next
            End If

            If Me.optSearchAll.Checked = True Or Me.optSearchUsergroup.Checked = True Then
                Dim colUserGroups As New List(Of modUserGroup)
                m_IDBSystem.GetUserGroups(Me.txtSearchUserAndGroups.Text, colUserGroups)
                For Each usr As modUserGroup In colUserGroups
                    Dim itmData As New ListViewItem(usr.UserGroupID.ToString)
                    itmData.SubItems.Add(True)
                    itmData.SubItems.Add(usr.UserGroup)
                    Me.lstUsersAndGroupsAvailable.Items.Add(itmData)
                Next
            End If

            Me.lstUsersAndGroupsAvailable.ListViewItemSorter = lstSort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillUserAndGroupsForMenueAuthorization", , True, Me.m_ILogError, ex)
        End Try
    End Sub

#End Region
#Region "Properties"

#End Region


End Class
End Namespace
