Namespace Model.DB
''' <summary>
''' One row of TS_User with the user's groups and databases, as ReadUsers fills it. The
''' four TS_User_Divers_Options fields (Mark_Found_Words, Export_Path, Search_In_Links,
''' IndexServiceLocal) are held as their own members.
''' </summary>
Public Class modUser
    ' VariableDeclarations
    Public Property TS_User_UserID() As Guid
    ''' <summary>
    ''' Each property takes the TS_User column name with its prefix, and its type (String, Boolean
    ''' or Integer) is what the filling code must convert that column's value to. This class does no
    ''' conversion or checking of its own.
    ''' </summary>
    Public Property TS_User_UserName() As String
    ''' <summary>
    ''' The password is held as a plain String, and this class applies no hashing or comparison to
    ''' it.
    ''' </summary>
    Public Property TS_User_UserPassword() As String
    Public Property TS_User_UserLanguage() As String
    Public Property TS_User_UserRemarks() As String
    Public Property TS_User_UserOnline() As Boolean
    Public Property TS_User_IsSystemUser() As Boolean
    Public Property TS_User_Design_LunaColors() As Boolean
    ''' <summary>
    ''' The Integer design values have no range check here, so any value assigned is kept as it is.
    ''' </summary>
    Public Property TS_User_Design_DockingTabPosition() As Integer
    Public Property TS_User_Design_LockDocking() As Boolean
    Public Property TS_User_Design_TextBelowIcons() As Boolean
    Public Property TS_User_Design_GuiSurfaceID() As Integer
    Public Property TS_User_Design_TabPositionMain() As Integer
    Public Property TS_User_Design_DockingDesign() As Integer
    Public Property TS_User_Design_TaskPanelDesign() As Integer
    ''' <summary>
    ''' The layout strings are kept as opaque text, and this class neither parses nor validates
    ''' them.
    ''' </summary>
    Public Property TS_User_Design_CommandBarsLayout() As String
    Public Property TS_User_Design_DockingLayout() As String
    Public Property TS_User_Design_SaveLayoutOnClosing() As Boolean
    Public Property TS_User_Design_ShowStatusBar() As Boolean
    Public Property TS_User_Design_ShowTextBelowIcons() As Boolean
    Public Property TS_User_Design_TaskPanelOnSearchExpanded() As Integer
    ''' <summary>
    ''' Column order and column width are separate strings, so code that restores a list has to set
    ''' both.
    ''' </summary>
    Public Property TS_User_Design_Search_Column_Order() As String
    Public Property TS_User_Design_Search_Column_Width() As String
    Public Property TS_User_Design_LinkList_Column_Order() As String
    Public Property TS_User_Design_LinkList_Column_Width() As String
    Public Property TS_User_Design_MainList_Column_Order() As String
    Public Property TS_User_Design_MainList_Column_Width() As String
    Public Property TS_User_Design_HistList_Column_Order() As String
    Public Property TS_User_Design_HistList_Column_Width() As String
    Public Property TS_User_View_ViewMode() As Integer
    Public Property TS_User_View_ControlChars() As Boolean
    Public Property TS_User_View_ScaleUnit() As Integer
    Public Property TS_User_Option_ShowRecordAfterEnterPressed() As Boolean
    Public Property TS_User_Option_OpenRecordWithPercent() As Boolean
    Public Property TS_User_Option_MarkLinks() As Boolean
    Public Property TS_User_Search_Increment() As Boolean
    Public Property TS_User_Search_OnlyInTitle() As Boolean
    Public Property TS_User_Search_OnlyRecords() As Boolean
    Public Property TS_User_Search_ShowCategoryPath() As Boolean
    ''' <summary>
    ''' Unlike the other search options this one is a String, not a Boolean, so it can hold more
    ''' than two values.
    ''' </summary>
    Public Property TS_User_Search_Combine() As String
    Public Property TS_User_Mark_Found_Words() As Boolean
    Public Property TS_User_Export_Path() As String
    Public Property TS_User_Search_In_Links() As Boolean
    Public Property TS_User_IndexServiceLocal() As String
    ''' <summary>
    ''' The list starts empty when the object is created, so a user with no groups gives an empty
    ''' list rather than Nothing and can be looped over or added to directly. IsSystemAdministrator
    ''' is a plain stored value: it is not recomputed when this list changes and stays False until
    ''' assigned.
    ''' </summary>
    Public Property UserGroups() As List(Of modUserGroup) = New List(Of modUserGroup)
    ''' <summary>
    ''' The dictionary is keyed by the database Guid and starts empty. Dictionary.Add throws on a
    ''' Guid already present, while assigning through the indexer replaces the earlier entry.
    ''' </summary>
    Public Property Databases() As Dictionary(Of Guid, modDatabase) = New Dictionary(Of Guid, modDatabase)
    ''' <summary>
    ''' True when TS_User_IsSystemUser is set or one of the user's groups is a system
    ''' administrator group.
    ''' </summary>
    Public Property IsSystemAdministrator() As Boolean
End Class
End Namespace
