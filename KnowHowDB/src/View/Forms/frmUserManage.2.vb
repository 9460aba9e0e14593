' Manages users, user groups and menu authorizations in one tabbed form. The constructor stores
' the injected database system, menu image and authorization interface, fetches the shared
' error-log and language services, and then calls FormLoad. FormLoad sets the localized captions
' and attaches a separate column sorter to each of the nine list views. After that, the Load event
' fills the user, user-group and authorization lists. Clicking a user, or moving through the user
' list with the arrow keys, refreshes that user's available and active group lists. Every handler
' catches its own exceptions and reports them through clsLogError.ErrorOccured.
Imports ch.daltador.utils.Divers
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Personal
Imports KnowHowDB.View.[Interface]

Namespace View.Forms

    Partial Public Class frmUserManage
        Inherits System.Windows.Forms.Form

#Region "Constructor"
        ''' <summary>
        ''' The three dependencies arrive ByRef and are kept as form fields for the fill and edit
        ''' routines. Everything that does not depend on the database is prepared here, before the
        ''' Load event fires.
        ''' </summary>
        Public Sub New(ByRef IDBSystem As DB.Common.IDBSystem, ByRef MenuImage As clsMenueImage, ByRef I_AppAuth As I_AppAuth)

            MyBase.New()

            'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
            InitializeComponent()

            'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            m_ILogError = clsLogError.GetInstance
            ' Both services must be assigned before FormLoad runs. SetLanguageText reads captions
            ' from m_ILanguages, and every Catch block passes m_ILogError to the logger.
            m_ILanguages = clsXmlLanguages.GetInstance

            m_IDBSystem = IDBSystem
            m_MenuImage = MenuImage
            m_I_AppAuth = I_AppAuth

            ' The designer's icon stays in place when no application-wide icon has been set.
            If clsMain.ApplicationIcon IsNot Nothing Then Me.Icon = clsMain.ApplicationIcon

            ' FormLoad runs from the constructor, before the Load event. This guarantees that
            ' captions and sorters already exist when frmUserManage_Load starts filling the lists.
            FormLoad()

        End Sub
#End Region


        Private Sub FormLoad()
            Try

                SetLanguageText()

                ' Each list view gets its own sorter instance, created with an empty string,
                ' instead of sharing one object among several lists. The sorter is assigned before
                ' any items are added in the Load event.
                m_lvwColumnSorter_lstUser_User = New clsListViewColumSorter("")
                lstUser_User.ListViewItemSorter = m_lvwColumnSorter_lstUser_User
                m_lvwColumnSorter_lstUser_UserGroupAvail = New clsListViewColumSorter("")
                lstUser_UserGroupAvail.ListViewItemSorter = m_lvwColumnSorter_lstUser_UserGroupAvail
                m_lvwColumnSorter_lstUser_UserGroupActive = New clsListViewColumSorter("")
                lstUser_UserGroupActive.ListViewItemSorter = m_lvwColumnSorter_lstUser_UserGroupActive

                m_lvwColumnSorter_lstUserGroup_UserGroup = New clsListViewColumSorter("")
                lstUserGroup_UserGroup.ListViewItemSorter = m_lvwColumnSorter_lstUserGroup_UserGroup
                m_lvwColumnSorter_lstUserGroup_UserAvail = New clsListViewColumSorter("")
                lstUserGroup_UserAvail.ListViewItemSorter = m_lvwColumnSorter_lstUserGroup_UserAvail
                m_lvwColumnSorter_lstUserGroup_UserActive = New clsListViewColumSorter("")
                lstUserGroup_UserActive.ListViewItemSorter = m_lvwColumnSorter_lstUserGroup_UserActive

                m_lvwColumnSorter_lstUsersAndGroupsAvailable = New clsListViewColumSorter("")
                lstUsersAndGroupsAvailable.ListViewItemSorter = m_lvwColumnSorter_lstUsersAndGroupsAvailable
                m_lvwColumnSorter_lstAuthorization = New clsListViewColumSorter("")
                lstAuthorization.ListViewItemSorter = m_lvwColumnSorter_lstAuthorization
                m_lvwColumnSorter_lstUserAndGroupsSelected = New clsListViewColumSorter("")
                lstUserAndGroupsSelected.ListViewItemSorter = m_lvwColumnSorter_lstUserAndGroupsSelected
            Catch ex As Exception
                ' A failure here is logged rather than rethrown, so construction still completes.
                ' However, any sorter assignments after the failing step are skipped, and those
                ' lists keep their default ordering.
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Fills the user tab first, then the user-group tab, then the available list and finally
        ''' the selected list on the authorization tab. The group lists on the user tab stay empty
        ''' until a user is clicked or selected with the arrow keys.
        ''' </summary>
        Private Sub frmUserManage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                TabUserFillUsers()
                TabUserGroupFillUserGroups()
                FillUserAndGroupsForMenueAuthorization()
                FillUserAndGroupsForMenueAuthorizationSelected()

            Catch ex As Exception
                ' All four fills share one Try block, so an exception in an earlier fill leaves
                ' the later lists unfilled.
                clsLogError.ErrorOccured(Me.Name, "frmUserManage_Load", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try

                ' Each caption is looked up by the form's Name together with a numeric index.
                ' Renaming the form or renumbering entries breaks the match with the language
                ' data. An empty or wrong caption therefore points to the index, not to the
                ' control.
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, 0)
                tabMenueAuthorization.Text = m_ILanguages.GetLanguageText(Me.Name, 13)
                tabUser.Text = m_ILanguages.GetLanguageText(Me.Name, 15)
                tabUsergroups.Text = m_ILanguages.GetLanguageText(Me.Name, 16)
                lblUser_SearchUser.Text = m_ILanguages.GetLanguageText(Me.Name, 17)
                lblUser_SearchUserGroup.Text = m_ILanguages.GetLanguageText(Me.Name, 18)
                clhUserID.Text = m_ILanguages.GetLanguageText(Me.Name, 19)
                clhIsSystemUser.Text = m_ILanguages.GetLanguageText(Me.Name, 20)
                clhLanguage.Text = m_ILanguages.GetLanguageText(Me.Name, 21)
                clhRemarks.Text = m_ILanguages.GetLanguageText(Me.Name, 22)
                clhUsername.Text = m_ILanguages.GetLanguageText(Me.Name, 23)
                clhUserOnline.Text = m_ILanguages.GetLanguageText(Me.Name, 24)
                lchUser_UserGroupActive.Text = m_ILanguages.GetLanguageText(Me.Name, 25)
                lchUser_UserGroupActiveIsAllUsers.Text = m_ILanguages.GetLanguageText(Me.Name, 26)
                lchUser_UserGroupIDActive.Text = m_ILanguages.GetLanguageText(Me.Name, 27)
                lchUser_UserGroupIsSystemAdministrator.Text = m_ILanguages.GetLanguageText(Me.Name, 28)
                clhUser_UserGroupActive.Text = m_ILanguages.GetLanguageText(Me.Name, 29)
                clhUser_UserGroupIDAvail.Text = m_ILanguages.GetLanguageText(Me.Name, 30)
                cmdUser_UserEdit.Text = m_ILanguages.GetLanguageText(Me.Name, 31)
                cmdUser_UserNew.Text = m_ILanguages.GetLanguageText(Me.Name, 32)
                cmdUser_UserRemove.Text = m_ILanguages.GetLanguageText(Me.Name, 33)
                lblUserGroup_SearchUser.Text = m_ILanguages.GetLanguageText(Me.Name, 34)
                lblUserGroup_SearchUserGroup.Text = m_ILanguages.GetLanguageText(Me.Name, 35)
                lchUserGroup_IsAllUsers.Text = m_ILanguages.GetLanguageText(Me.Name, 36)
                lchUserGroup_IsSystemAdministrator.Text = m_ILanguages.GetLanguageText(Me.Name, 37)
                lchUserGroup_IsSystemGroup.Text = m_ILanguages.GetLanguageText(Me.Name, 38)
                lchUserGroup_IsSystemUser.Text = m_ILanguages.GetLanguageText(Me.Name, 39)
                lchUserGroup_Remarks.Text = m_ILanguages.GetLanguageText(Me.Name, 40)
                lchUserGroup_UserActive.Text = m_ILanguages.GetLanguageText(Me.Name, 41)
                lchUserGroup_UserAvail.Text = m_ILanguages.GetLanguageText(Me.Name, 42)
                lchUserGroup_UserGroup.Text = m_ILanguages.GetLanguageText(Me.Name, 43)
                lchUserGroup_UserGroupID.Text = m_ILanguages.GetLanguageText(Me.Name, 44)
                lchUserGroup_UserIDActive.Text = m_ILanguages.GetLanguageText(Me.Name, 45)
                lchUserGroup_UserIDAvail.Text = m_ILanguages.GetLanguageText(Me.Name, 46)
                cmdUserGroup_UserGroupNew.Text = m_ILanguages.GetLanguageText(Me.Name, 47)
                cmdUserGroup_UserGroupEdit.Text = m_ILanguages.GetLanguageText(Me.Name, 48)
                cmdUserGroup_UserGroupRemove.Text = m_ILanguages.GetLanguageText(Me.Name, 49)
                lstclh_AuthorizationID.Text = m_ILanguages.GetLanguageText(Me.Name, 51)
                lstclh_Authorized.Text = m_ILanguages.GetLanguageText(Me.Name, 52)
                lstclh_MenueID.Text = m_ILanguages.GetLanguageText(Me.Name, 53)
                lstclh_MenueType.Text = m_ILanguages.GetLanguageText(Me.Name, 54)
                lchIsUserGroup.Text = m_ILanguages.GetLanguageText(Me.Name, 55)
                lchUserAndGroupAvail.Text = m_ILanguages.GetLanguageText(Me.Name, 56)
                lchUserOrGroupID.Text = m_ILanguages.GetLanguageText(Me.Name, 57)
                lblSearchUserAndGroups.Text = m_ILanguages.GetLanguageText(Me.Name, 58)
                optSearchAll.Text = m_ILanguages.GetLanguageText(Me.Name, 59)
                optSearchUser.Text = m_ILanguages.GetLanguageText(Me.Name, 60)
                optSearchUsergroup.Text = m_ILanguages.GetLanguageText(Me.Name, 61)
                cmdSelectAll.Text = m_ILanguages.GetLanguageText(Me.Name, 62)
                cmdDeselectAll.Text = m_ILanguages.GetLanguageText(Me.Name, 63)
                clhActiveUserOrGroupSelected.Text = m_ILanguages.GetLanguageText(Me.Name, 64)
                clhIsUserGroupSelected.Text = m_ILanguages.GetLanguageText(Me.Name, 65)
                clhUserOrGroupIDSelected.Text = m_ILanguages.GetLanguageText(Me.Name, 66)

                ' The OK button uses index 50, which falls between the user-group buttons (47 to
                ' 49) and the authorization columns (51 onward). Its index does not follow the
                ' order of the assignments.
                cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, 50)

                ' Repaints the form so the new captions show at once instead of waiting for the
                ' next paint.
                Me.Refresh()
            Catch ex As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds both group lists for whichever user is now selected, first the full list of
        ''' groups and then the groups that user belongs to. Unlike the KeyUp handler, it does not
        ''' check the selection count first.
        ''' </summary>
        Private Sub lstUser_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUser_User.Click
            Try
                'Ausgewählten Benutzer herausfinden
                '   Alle Gruppen als Dummyliste laden:
                TabUserFillUserGroupsAvail()

                '   Gruppenzugehörigkeit heraussuchen und in Liste anzeigen:
                TabUserFillUserGroupsActive()

            Catch ex As Exception
                clsLogError.ErrorOccured(Me.Name, "lstUser_User_Click", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub lstUser_User_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstUser_User.KeyUp
            Try
                'Wenn Taste hoch
                If lstUser_User.SelectedItems.Count = 1 Then
                    ' Arrow keys move the selection without raising Click, so this repeats the
                    ' Click refresh for Up and Down. It only does so when exactly one user is
                    ' selected. Other navigation keys such as Home or PageDown change the
                    ' selection without refreshing the group lists.
                    If (e.KeyCode = Keys.Up) Or (e.KeyCode = Keys.Down) Then
                        TabUserFillUserGroupsAvail()
                        TabUserFillUserGroupsActive()
                    End If
                End If
            Catch ex As Exception
                ' Errors from either refresh are logged. The group lists may then still show the
                ' previously selected user's data.
                clsLogError.ErrorOccured(Me.Name, "lstUser_User_KeyUp", "", True, m_ILogError, ex)
            End Try
        End Sub

    End Class
End Namespace
