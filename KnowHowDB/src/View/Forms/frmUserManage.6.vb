' Click handlers on the user management form pass the add and remove actions to the form's own
' routines for menu authorisation. Any exception from those routines is caught and given to the
' shared error logger, with the form name and handler name, instead of leaving the click event.
Namespace View.Forms
Partial Public Class frmUserManage
    Inherits System.Windows.Forms.Form

    Private Sub cmdAddUserOrGroupToSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUserOrGroupToSelected.Click
        Try
            Me.AddUserOrGroupToSelectedForMenueAuth()
        Catch ex As Exception
            ' The handler name string is what tells log entries from the two buttons apart, so
            ' keep it in step if the handler is renamed.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdAddUserOrGroupToSelected_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdRemoveUserOrGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveUserOrGroup.Click
        Try
            Me.RemoveUserOrGroupToSelectedForMenueAuth()
        Catch ex As Exception
            ' Same logging pattern as the add handler, with this handler's name as the source.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdRemoveUserOrGroup_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Delegate Sub DelegateToSearch_tabUserGroup_lstUserAvail()
    Private Delegate Sub DelegateToSearch_tabUserGroup_lstUserGroup()
    Private Delegate Sub DelegateToSearch_tabUser_lstUser()
    Private Delegate Sub DelegateToSearch_tabUser_lstUserGroupAvail()
End Class
End Namespace
