' Converts rows from user and user-group queries into modUser and modUserGroup objects, and
' provides the IDBSystem operations that link users to groups and load application authorisations.
' Each public method calls a DB_ method to write data or to open a data reader. A reader is then
' passed to a private Read method, which walks every row, replaces database nulls with fixed
' defaults, appends the objects to the caller's collection and closes the reader. Every level
' catches exceptions, reports them through ErrorOccured with m_ILogError, and returns False, so
' callers get a Boolean instead of an exception.
Imports ch.daltador.utils
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Log.Error.clsLogError
Imports KnowHowDB.Model.DB

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData, IDBSystem

#Region "DeclareLogErrorClass"

#End Region

#Region "PublicFunctions_User"

    ''' <summary>
    ''' Reads every remaining row of an open reader into a new modUser and appends it to Users, so
    ''' existing entries in the list are kept. The reader is closed on both success and failure. If
    ''' an exception occurs partway, the users added before the failing row stay in the list and the
    ''' result is False.
    ''' </summary>
    Private Function ReadUsers(ByRef DbDataReader As System.Data.Common.DbDataReader, ByRef Users As List(Of modUser)) As Boolean

        Try
            ' Never assigned, so it keeps the default Guid value; it is used when the ID column is
            ' null.
            Dim emptyGuid As Guid
            While DbDataReader.Read()
                Dim User As New modUser()

                'ID of User
                If (DbDataReader("TS_User_UserID") Is System.DBNull.Value) Then
                    ' Every column below follows the same pattern: a DBNull gives a fixed default,
                    ' otherwise the stored value is assigned and VB converts it to the property's
                    ' type. A column missing from the result set throws, which lands in the outer
                    ' Catch and ends the whole read.
                    User.TS_User_UserID = emptyGuid
                Else
                    User.TS_User_UserID = DbDataReader("TS_User_UserID")
                End If

                'Name of User
                If (DbDataReader("TS_User_UserName") Is System.DBNull.Value) Then
                    User.TS_User_UserName = ""
                Else
                    ' Appending "" turns the column value into a String before it is assigned.
                    User.TS_User_UserName = DbDataReader("TS_User_UserName") & ""
                End If

                'Pasword of User
                If (DbDataReader("TS_User_UserPassword") Is System.DBNull.Value) OrElse (DbDataReader("TS_User_UserPassword") = "") Then
                    User.TS_User_UserPassword = ""
                Else
                    User.TS_User_UserPassword = DbDataReader("TS_User_UserPassword")
                End If

                'Language of User
                If (DbDataReader("TS_User_UserLanguage") Is System.DBNull.Value) Then
                    User.TS_User_UserLanguage = ""
                Else
                    User.TS_User_UserLanguage = DbDataReader("TS_User_UserLanguage") & ""
                End If

                'Remarks of User
                If (DbDataReader("TS_User_UserRemarks") Is System.DBNull.Value) Then
                    User.TS_User_UserRemarks = ""
                Else
                    User.TS_User_UserRemarks = DbDataReader("TS_User_UserRemarks") & ""
                End If

                'User Online
                If (DbDataReader("TS_User_UserOnline") Is System.DBNull.Value) Then
                    User.TS_User_UserOnline = False
                Else
                    ' The value is turned into text first, so the result depends on how VB
                    ' converts that text to the property's type.
                    User.TS_User_UserOnline = DbDataReader("TS_User_UserOnline") & ""
                End If

                'Is System User
                If (DbDataReader("TS_User_IsSystemUser") Is System.DBNull.Value) Then
                    User.TS_User_IsSystemUser = False
                Else
                    ' Same text-then-convert path as the online flag, so a stored true value also
                    ' drives the administrator check below.
                    User.TS_User_IsSystemUser = DbDataReader("TS_User_IsSystemUser") & ""
                    ' Only a true system-user flag sets IsSystemAdministrator; otherwise that
                    ' property keeps whatever value the new modUser started with.
                    If (User.TS_User_IsSystemUser = True) Then
                        User.IsSystemAdministrator = True
                    End If
                End If

                'Design Luna Colors
                If (DbDataReader("TS_User_Design_LunaColors") Is System.DBNull.Value) Then
                    ' Unlike most flags here, a null in this column defaults to True; the same
                    ' happens for SaveLayoutOnClosing, ShowStatusBar, ShowTextBelowIcons,
                    ' Search_Increment and Search_OnlyRecords.
                    User.TS_User_Design_LunaColors = True
                Else
                    User.TS_User_Design_LunaColors = DbDataReader("TS_User_Design_LunaColors")
                End If

                'Tab Position for Docking
                If (DbDataReader("TS_User_Design_DockingTabPosition") Is System.DBNull.Value) Then
                    ' For a null, the numeric design settings fall back to fixed values: 1 here,
                    ' then 2, 1, 6, 8 and -1 in the blocks that follow. A non-null value is
                    ' assigned as stored.
                    User.TS_User_Design_DockingTabPosition = 1
                Else
                    User.TS_User_Design_DockingTabPosition = DbDataReader("TS_User_Design_DockingTabPosition")
                End If

                'Design Lock Docking
                If (DbDataReader("TS_User_Design_LockDocking") Is System.DBNull.Value) Then
                    User.TS_User_Design_LockDocking = False
                Else
                    User.TS_User_Design_LockDocking = DbDataReader("TS_User_Design_LockDocking")
                End If

                'Design Text Below Icons
                If (DbDataReader("TS_User_Design_TextBelowIcons") Is System.DBNull.Value) Then
                    User.TS_User_Design_TextBelowIcons = False
                Else
                    User.TS_User_Design_TextBelowIcons = DbDataReader("TS_User_Design_TextBelowIcons")
                End If

                'TS_User_Design_GuiSurfaceID
                If (DbDataReader("TS_User_Design_GuiSurfaceID") Is System.DBNull.Value) Then
                    User.TS_User_Design_GuiSurfaceID = 2
                Else
                    User.TS_User_Design_GuiSurfaceID = DbDataReader("TS_User_Design_GuiSurfaceID")
                End If

                'TS_User_TabPositionMain
                If (DbDataReader("TS_User_Design_TabPositionMain") Is System.DBNull.Value) Then
                    User.TS_User_Design_TabPositionMain = 1
                Else
                    User.TS_User_Design_TabPositionMain = DbDataReader("TS_User_Design_TabPositionMain")
                End If

                'TS_User_DockingDesign
                If (DbDataReader("TS_User_Design_DockingDesign") Is System.DBNull.Value) Then
                    User.TS_User_Design_DockingDesign = 6
                Else
                    User.TS_User_Design_DockingDesign = DbDataReader("TS_User_Design_DockingDesign")
                End If

                'TS_User_TaskPanelDesign
                If (DbDataReader("TS_User_Design_TaskPanelDesign") Is System.DBNull.Value) Then
                    User.TS_User_Design_TaskPanelDesign = 8
                Else
                    User.TS_User_Design_TaskPanelDesign = DbDataReader("TS_User_Design_TaskPanelDesign")
                End If

                'TS_User_CommandBarsLayout
                If (DbDataReader("TS_User_Design_CommandBarsLayout") Is System.DBNull.Value) Then
                    User.TS_User_Design_CommandBarsLayout = ""
                Else
                    User.TS_User_Design_CommandBarsLayout = DbDataReader("TS_User_Design_CommandBarsLayout")
                End If

                'TS_User_DockingLayout
                If (DbDataReader("TS_User_Design_DockingLayout") Is System.DBNull.Value) Then
                    User.TS_User_Design_DockingLayout = ""
                Else
                    User.TS_User_Design_DockingLayout = DbDataReader("TS_User_Design_DockingLayout")
                End If

                'TS_User_SaveLayoutOnClosing
                If (DbDataReader("TS_User_Design_SaveLayoutOnClosing") Is System.DBNull.Value) Then
                    User.TS_User_Design_SaveLayoutOnClosing = True
                Else
                    User.TS_User_Design_SaveLayoutOnClosing = DbDataReader("TS_User_Design_SaveLayoutOnClosing")
                End If

                'TS_User_ShowStatusBar
                If (DbDataReader("TS_User_Design_ShowStatusBar") Is System.DBNull.Value) Then
                    User.TS_User_Design_ShowStatusBar = True
                Else
                    User.TS_User_Design_ShowStatusBar = DbDataReader("TS_User_Design_ShowStatusBar")
                End If

                'TS_User_Design_ShowTextBelowIcons
                If (DbDataReader("TS_User_Design_ShowTextBelowIcons") Is System.DBNull.Value) Then
                    User.TS_User_Design_ShowTextBelowIcons = True
                Else
                    User.TS_User_Design_ShowTextBelowIcons = DbDataReader("TS_User_Design_ShowTextBelowIcons")
                End If

                'TS_User_Design_TaskPanelOnSearchExp
                If (DbDataReader("TS_User_Design_TaskPanelOnSearchExpanded") Is System.DBNull.Value) Then
                    User.TS_User_Design_TaskPanelOnSearchExpanded = -1
                Else
                    User.TS_User_Design_TaskPanelOnSearchExpanded = DbDataReader("TS_User_Design_TaskPanelOnSearchExpanded")
                End If


                'main Recordview mode
                If (DbDataReader("TS_User_View_ViewMode") Is System.DBNull.Value) Then
                    User.TS_User_View_ViewMode = 0
                Else
                    User.TS_User_View_ViewMode = DbDataReader("TS_User_View_ViewMode")
                End If

                'main Controlchars switch
                If (DbDataReader("TS_User_View_ControlChars") Is System.DBNull.Value) Then
                    User.TS_User_View_ControlChars = False
                Else
                    User.TS_User_View_ControlChars = DbDataReader("TS_User_View_ControlChars")
                End If

                'main Scalemode
                If (DbDataReader("TS_User_View_ScaleUnit") Is System.DBNull.Value) Then
                    User.TS_User_View_ScaleUnit = 0
                Else
                    User.TS_User_View_ScaleUnit = DbDataReader("TS_User_View_ScaleUnit")
                End If


                'Show Record after Enter pressed
                If (DbDataReader("TS_User_Option_ShowRecordAfterEnterPressed") Is System.DBNull.Value) Then
                    User.TS_User_Option_ShowRecordAfterEnterPressed = False
                Else
                    User.TS_User_Option_ShowRecordAfterEnterPressed = DbDataReader("TS_User_Option_ShowRecordAfterEnterPressed")
                End If

                'Open Record with %
                If (DbDataReader("TS_User_Option_OpenRecordWithPercent") Is System.DBNull.Value) Then
                    User.TS_User_Option_OpenRecordWithPercent = False
                Else
                    User.TS_User_Option_OpenRecordWithPercent = DbDataReader("TS_User_Option_OpenRecordWithPercent")
                End If

                'Mark Links
                If (DbDataReader("TS_User_Option_MarkLinks") Is System.DBNull.Value) Then
                    User.TS_User_Option_MarkLinks = False
                Else
                    User.TS_User_Option_MarkLinks = DbDataReader("TS_User_Option_MarkLinks")
                End If

                'Search Increment
                If (DbDataReader("TS_User_Search_Increment") Is System.DBNull.Value) Then
                    User.TS_User_Search_Increment = True
                Else
                    User.TS_User_Search_Increment = DbDataReader("TS_User_Search_Increment")
                End If

                'Search only in title
                If (DbDataReader("TS_User_Search_OnlyInTitle") Is System.DBNull.Value) Then
                    User.TS_User_Search_OnlyInTitle = False
                Else
                    User.TS_User_Search_OnlyInTitle = DbDataReader("TS_User_Search_OnlyInTitle")
                End If

                'Search only Records
                If (DbDataReader("TS_User_Search_OnlyRecords") Is System.DBNull.Value) Then
                    User.TS_User_Search_OnlyRecords = True
                Else
                    User.TS_User_Search_OnlyRecords = DbDataReader("TS_User_Search_OnlyRecords")
                End If

                'Search Show Category PATH
                If (DbDataReader("TS_User_Search_ShowCategoryPath") Is System.DBNull.Value) Then
                    User.TS_User_Search_ShowCategoryPath = False
                Else
                    User.TS_User_Search_ShowCategoryPath = DbDataReader("TS_User_Search_ShowCategoryPath")
                End If

                'Search Combine with AND, OR, NOT
                If (DbDataReader("TS_User_Search_Combine") Is System.DBNull.Value) Then
                    ' A null combine mode falls back to the text "AND".
                    User.TS_User_Search_Combine = "AND"
                Else
                    User.TS_User_Search_Combine = DbDataReader("TS_User_Search_Combine")
                End If

                'Design_Search_Column_Width
                If (DbDataReader("TS_User_Design_Search_Column_Width") Is System.DBNull.Value) Then
                    User.TS_User_Design_Search_Column_Width = ""
                Else
                    User.TS_User_Design_Search_Column_Width = DbDataReader("TS_User_Design_Search_Column_Width")
                End If

                'Design_MainList_Column_Width
                If (DbDataReader("TS_User_Design_MainList_Column_Width") Is System.DBNull.Value) Then
                    User.TS_User_Design_MainList_Column_Width = ""
                Else
                    User.TS_User_Design_MainList_Column_Width = DbDataReader("TS_User_Design_MainList_Column_Width")
                End If

                'Design_LinkList_Column_Width
                If (DbDataReader("TS_User_Design_LinkList_Column_Width") Is System.DBNull.Value) Then
                    User.TS_User_Design_LinkList_Column_Width = ""
                Else
                    User.TS_User_Design_LinkList_Column_Width = DbDataReader("TS_User_Design_LinkList_Column_Width")
                End If

                'Design_HistList_Column_Width
                If (DbDataReader("TS_User_Design_HistList_Column_Width") Is System.DBNull.Value) Then
                    User.TS_User_Design_HistList_Column_Width = ""
                Else
                    User.TS_User_Design_HistList_Column_Width = DbDataReader("TS_User_Design_HistList_Column_Width")
                End If

                'Design_Search_Column_Order
                If (DbDataReader("TS_User_Design_Search_Column_Order") Is System.DBNull.Value) Then
                    User.TS_User_Design_Search_Column_Order = ""
                Else
                    User.TS_User_Design_Search_Column_Order = DbDataReader("TS_User_Design_Search_Column_Order")
                End If

                'Design_MainList_Column_Order
                If (DbDataReader("TS_User_Design_MainList_Column_Order") Is System.DBNull.Value) Then
                    User.TS_User_Design_MainList_Column_Order = ""
                Else
                    User.TS_User_Design_MainList_Column_Order = DbDataReader("TS_User_Design_MainList_Column_Order")
                End If

                'Design_LinkList_Column_Order
                If (DbDataReader("TS_User_Design_LinkList_Column_Order") Is System.DBNull.Value) Then
                    User.TS_User_Design_LinkList_Column_Order = ""
                Else
                    User.TS_User_Design_LinkList_Column_Order = DbDataReader("TS_User_Design_LinkList_Column_Order")
                End If

                'Design_HistList_Column_Order
                If (DbDataReader("TS_User_Design_HistList_Column_Order") Is System.DBNull.Value) Then
                    User.TS_User_Design_HistList_Column_Order = ""
                Else
                    User.TS_User_Design_HistList_Column_Order = DbDataReader("TS_User_Design_HistList_Column_Order")
                End If

                'Divers Options (Mark Found Words, Export Path)
                If (DbDataReader("TS_User_Divers_Options") Is System.DBNull.Value) Then
                    ' With a null options column, only these three settings are filled;
                    ' IndexServiceLocal keeps the value it had when the modUser was created.
                    User.TS_User_Mark_Found_Words = True
                    User.TS_User_Export_Path = ""
                    User.TS_User_Search_In_Links = False
                Else

                    ' The column packs several settings into one string separated by ";sprt;". In
                    ' order they are: mark found words, export path, search in links, and the
                    ' local index service. Example: "0;sprt;exports" gives {"0","exports"}, so
                    ' Mark_Found_Words is False and Export_Path is "exports". Indexing Options(2)
                    ' and Options(3) then throws, and their Catch blocks set Search_In_Links to
                    ' False and IndexServiceLocal to "". An empty column splits into {""}, which
                    ' gives Mark_Found_Words True and Export_Path "".
                    Dim Options() As String = Split(DbDataReader("TS_User_Divers_Options"), ";sprt;")

                    ' Each field has its own Try, so a short or malformed string only resets the
                    ' field that failed, and the rest of the row is still read.
                    Try
                        If Options.GetUpperBound(0) >= 0 Then
                            If Options(0) <> "" Then
                                If Options(0) = "0" Then
                                    User.TS_User_Mark_Found_Words = False
                                Else
                                    User.TS_User_Mark_Found_Words = True
                                End If
                            Else
                                User.TS_User_Mark_Found_Words = True
                            End If
                        End If
                    Catch
                        User.TS_User_Mark_Found_Words = True
                    End Try

                    Try
                        ' An upper bound of 1 or more means at least two fields exist, so
                        ' Options(1) can be read.
                        If Options.GetUpperBound(0) >= 1 Then
                            If Options(1) <> "" Then
                                User.TS_User_Export_Path = Options(1)
                            Else
                                User.TS_User_Export_Path = ""
                            End If
                        End If
                    Catch
                        User.TS_User_Export_Path = ""
                    End Try

                    ' When the string has fewer than three fields, Options(2) raises an exception
                    ' and the Catch supplies False.
                    Try
                        If Options.GetUpperBound(0) >= 0 Then
                            If Options(2) <> "" Then
                                If Options(2) = "0" Then
                                    User.TS_User_Search_In_Links = False
                                Else
                                    User.TS_User_Search_In_Links = True
                                End If
                            Else
                                User.TS_User_Search_In_Links = False
                            End If
                        End If
                    Catch
                        User.TS_User_Search_In_Links = False
                    End Try

                    ' Field 3 is copied as text, with "" for an empty field; a string with fewer
                    ' than four fields reaches the Catch and also gives "".
                    Try
                        If Options.GetUpperBound(0) >= 0 Then
                            If Options(3) = "" Then
                                User.TS_User_IndexServiceLocal = ""
                            Else
                                User.TS_User_IndexServiceLocal = Options(3)
                            End If
                        End If
                    Catch
                        User.TS_User_IndexServiceLocal = ""
                    End Try

                End If

                ' The user is added only after all its columns were read, so a row that throws is
                ' never added half-filled.
                Users.Add(User)
            End While

            ' This method owns the reader's lifetime: it closes the reader here, and callers must
            ' not read it again.
            DbDataReader.Close()
            Return True

        Catch ex As Exception
            ' The error is logged before the reader is closed. The Nothing check keeps a reader
            ' that was never opened from causing a second exception inside the Catch.
            ErrorOccured("clsDBBaseImpl", "ReadUsers", "", True, m_ILogError, ex)
            If DbDataReader IsNot Nothing AndAlso Not DbDataReader.IsClosed Then DbDataReader.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads every remaining row into a new modUserGroup, appends it to UserGroups and closes the
    ''' reader. A DBNull gives an empty ID, "" for text and False for every flag. On an exception,
    ''' the groups read so far stay in the list and the result is False.
    ''' </summary>
    Private Function ReadUserGroups(ByRef DbDataReader As System.Data.Common.DbDataReader, ByRef UserGroups As List(Of modUserGroup)) As Boolean

        Try
            Dim emptyGuid As Guid
            While DbDataReader.Read()
                Dim UserGroup As New modUserGroup()

                'ID of UserGroup
                If (DbDataReader("TS_UserGroup_UserGroupID") Is System.DBNull.Value) Then
                    UserGroup.UserGroupID = emptyGuid
                Else
                    UserGroup.UserGroupID = DbDataReader("TS_UserGroup_UserGroupID")
                End If

                'UserGroupName of UserGroup
                If (DbDataReader("TS_UserGroup_UserGroup") Is System.DBNull.Value) Then
                    UserGroup.UserGroup = ""
                Else
                    ' No & "" here, so the value is assigned as returned by the reader and
                    ' converted only by the assignment itself.
                    UserGroup.UserGroup = DbDataReader("TS_UserGroup_UserGroup")
                End If

                'Remarks of UserGroup
                If (DbDataReader("TS_UserGroup_Remarks") Is System.DBNull.Value) Then
                    UserGroup.Remarks = ""
                Else
                    UserGroup.Remarks = DbDataReader("TS_UserGroup_Remarks")
                End If

                'IsSystemGroup of UserGroup
                If (DbDataReader("TS_UserGroup_IsSystemGroup") Is System.DBNull.Value) Then
                    UserGroup.IsSystemGroup = False
                Else
                    UserGroup.IsSystemGroup = DbDataReader("TS_UserGroup_IsSystemGroup")
                End If

                'IsStandardGroup of UserGroup
                If (DbDataReader("TS_UserGroup_IsStandardGroup") Is System.DBNull.Value) Then
                    UserGroup.IsStandardGroup = False
                Else
                    UserGroup.IsStandardGroup = DbDataReader("TS_UserGroup_IsStandardGroup")
                End If

                'IsSystemAdministrator of UserGroup
                If (DbDataReader("TS_UserGroup_IsSystemAdministrator") Is System.DBNull.Value) Then
                    UserGroup.IsSystemAdministrator = False
                Else
                    UserGroup.IsSystemAdministrator = DbDataReader("TS_UserGroup_IsSystemAdministrator")
                End If

                'IsAllUsers of UserGroup
                If (DbDataReader("TS_UserGroup_IsAllUsers") Is System.DBNull.Value) Then
                    UserGroup.IsAllUsers = False
                Else
                    UserGroup.IsAllUsers = DbDataReader("TS_UserGroup_IsAllUsers")
                End If

                ' Appended only after all seven columns were read, so a row that fails part way is
                ' not added.
                UserGroups.Add(UserGroup)
            End While

            ' Closing here means the caller gets back a reader that has already been consumed and
            ' closed.
            DbDataReader.Close()
            Return True

        Catch ex As Exception
            ' The reader is closed only if it is still open, so a failure after the Close above
            ' does not close it twice.
            ErrorOccured("clsDBBaseImpl", "ReadUserGroups", "", True, m_ILogError, ex)
            If Not DbDataReader.IsClosed Then DbDataReader.Close()
            Return False
        End Try

    End Function

#End Region

#Region "PublicFunctions_UserGroup"

    ''' <summary>
    ''' Passes the user and group IDs to DB_AddUserGroupToThisUser and returns its result. An
    ''' exception from that call is logged and returned as False.
    ''' </summary>
    Public Function AddUserGroupToThisUser(ByVal guidUserID As System.Guid, ByVal guidUserGroupID As System.Guid) As Boolean Implements IDBSystem.AddUserGroupToThisUser
        Try
            If DB_AddUserGroupToThisUser(guidUserID, guidUserGroupID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorOccured("clsDBBaseImpl", "AddUserGroupToThisUser", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same wrapper shape as above, but the group ID comes first in the argument order, both here
    ''' and in the DB_ call.
    ''' </summary>
    Public Function AddUserToThisUserGroup(ByVal guidUserGroupID As System.Guid, ByVal guidUserID As System.Guid) As Boolean Implements IDBSystem.AddUserToThisUserGroup
        Try
            If DB_AddUserToThisUserGroup(guidUserGroupID, guidUserID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorOccured("clsDBBaseImpl", "AddUserToThisUserGroup", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the standard user groups and links the user to each one in turn. A failure to open
    ''' or read the group list returns False before any link is written.
    ''' </summary>
    Public Function AddStandardUserGroupsToThisUser(ByVal guidUserID As System.Guid) As Boolean Implements IDBSystem.AddStandardUserGroupsToThisUser

        Dim DbDataReader As Data.Common.DbDataReader = Nothing

        Try
            ' DB_GetStandardUserGroups fills DbDataReader through ByRef; the reader is only used
            ' if that call returns True.
            If DB_GetStandardUserGroups(DbDataReader) Then
                Dim arrUserGroups As New List(Of modUserGroup)
                ' ReadUserGroups consumes and closes the reader, so all groups are in memory
                ' before any write starts.
                If ReadUserGroups(DbDataReader, arrUserGroups) Then
                    For Each itm In arrUserGroups
                        ' The result of each add is not checked, so True means the standard groups
                        ' were read and each add was attempted without an exception. A user
                        ' already linked to some of the groups is passed to the DB_ method again
                        ' just the same.
                        DB_AddUserGroupToThisUser(guidUserID, itm.UserGroupID)
                    Next
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            ErrorOccured("clsDBBaseImpl", "TS_UserGroup_IsStandardGroup", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Wraps DB_RemoveUserGroupOfThisUser with the user ID first and returns its result; exceptions
    ''' are logged and become False.
    ''' </summary>
    Public Function RemoveUserGroupOfThisUser(ByVal guidUserID As System.Guid, ByVal guidUserGroupID As System.Guid) As Boolean Implements IDBSystem.RemoveUserGroupOfThisUser
        Try
            If DB_RemoveUserGroupOfThisUser(guidUserID, guidUserGroupID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorOccured("clsDBBaseImpl", "RemoveUserGroupOfThisUser", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counterpart to the method above with the group ID first, delegating to
    ''' DB_RemoveUserOfThisUserGroup.
    ''' </summary>
    Public Function RemoveUserOfThisUserGroup(ByVal guidUserGroupID As System.Guid, ByVal guidUserID As System.Guid) As Boolean Implements IDBSystem.RemoveUserOfThisUserGroup
        Try
            If DB_RemoveUserOfThisUserGroup(guidUserGroupID, guidUserID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorOccured("clsDBBaseImpl", "RemoveUserOfThisUserGroup", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

#Region "PublicFunctions_AppAuth"

    ''' <summary>
    ''' Fills the caller's dictionary, keyed by Integer, with the authorisations found for one user.
    ''' This takes two steps that must run in order: DB_GetAppAuthUser opens the reader, then
    ''' ReadAppAuth consumes it.
    ''' </summary>
    Public Function GetAppAuthUser(ByRef AppAuthListUser As Dictionary(Of Integer, modAppAuth), ByVal guidUserID As System.Guid) As Boolean Implements IDBSystem.GetAppAuthUser

        Dim DbDataReader As System.Data.Common.DbDataReader = Nothing

        Try
            ' If the query fails, the method returns before ReadAppAuth runs, so the dictionary is
            ' not touched.
            If Not DB_GetAppAuthUser(DbDataReader, guidUserID) Then Return False
            ' The same dictionary object is passed through, so ReadAppAuth works on the caller's
            ' instance.
            If Not ReadAppAuth(DbDataReader, AppAuthListUser) Then Return False
            Return True

        Catch ex As Exception
            ' Closes a reader that the query opened but that was left open when the exception was
            ' thrown.
            If Not DbDataReader.IsClosed Then DbDataReader.Close()
            ErrorOccured("clsDBBaseImpl", "GetAuthorizationUser", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Works like GetAppAuthUser, except that the authorisations come from DB_GetAppAuthUserGroup
    ''' for a group ID and go into the caller's dictionary.
    ''' </summary>
    Public Function GetAppAuthUserGroup(ByRef AppAuthListUserGroup As Dictionary(Of Integer, modAppAuth), ByVal guidUserGroupID As System.Guid) As Boolean Implements IDBSystem.GetAppAuthUserGroup

        Dim DbDataReader As System.Data.Common.DbDataReader = Nothing

        Try
            If Not DB_GetAppAuthUserGroup(DbDataReader, guidUserGroupID) Then Return False
            If Not ReadAppAuth(DbDataReader, AppAuthListUserGroup) Then Return False
            Return True

        Catch ex As Exception
            If Not DbDataReader.IsClosed Then DbDataReader.Close()
            ErrorOccured("clsDBBaseImpl", "GetAuthorizationUser", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

#End Region

End Class
End Namespace
