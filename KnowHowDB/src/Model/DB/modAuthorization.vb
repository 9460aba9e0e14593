#Region "Imports"

#End Region

Namespace Model.DB
''' <summary>
''' Data holder for one record authorization of a user or user group. It has a separate flag per
''' right and the group and user names beside the IDs. Guid fields start as Guid.Empty and the names
''' as Nothing.
''' </summary>
Public Class modAuthorization
#Region "Members"
    ''' <summary>
    ''' Stays Guid.Empty until a caller assigns it, because nothing in this class generates an ID,
    ''' so two new objects hold the same value here.
    ''' </summary>
    Private m_guidAuthorizationID As Guid
    Private m_RecordID As Guid
    ''' <summary>
    ''' UserGroupID and UserID can both hold a value at once, or both stay Guid.Empty, because the
    ''' class does not enforce a choice between a group entry and a user entry.
    ''' </summary>
    Private m_guidUserGroupID As Guid
    Private m_UserID As Guid
    ''' <summary>
    ''' A new instance starts with AuthorizationFull True and every other right False. An object
    ''' whose flags are never set therefore reports full authorization.
    ''' </summary>
    Private m_AuthorizationFull As Boolean = True
    ''' <summary>
    ''' The five rights below are independent of AuthorizationFull and of each other, since no
    ''' setter changes another flag. For example, setting AuthorizationRead to True on a new object
    ''' leaves AuthorizationFull True as well.
    ''' </summary>
    Private m_AuthorizationNew As Boolean = False
    Private m_AuthorizationEdit As Boolean = False
    Private m_AuthorizationDelete As Boolean = False
    Private m_AuthorizationRead As Boolean = False
    Private m_AuthorizationAuthorization As Boolean = False
    ''' <summary>
    ''' The names are stored apart from the IDs and are not looked up or updated when UserGroupID or
    ''' UserID changes, so a name can disagree with its ID.
    ''' </summary>
    Private m_sUserGroup As String
    Private m_sUserName As String
#End Region

    Public Property AuthorizationID() As Guid
        Get
            Return Me.m_guidAuthorizationID
        End Get
        Set(ByVal Value As Guid)
            Me.m_guidAuthorizationID = Value
        End Set
    End Property

    Public Property RecordID() As Guid
        Get
            Return Me.m_RecordID
        End Get
        Set(ByVal Value As Guid)
            Me.m_RecordID = Value
        End Set
    End Property

    Public Property UserGroupID() As Guid
        Get
            Return Me.m_guidUserGroupID
        End Get
        Set(ByVal Value As Guid)
            Me.m_guidUserGroupID = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored without a check, so Guid.Empty is accepted like any other value.
    ''' </summary>
    Public Property UserID() As Guid
        Get
            Return Me.m_UserID
        End Get
        Set(ByVal Value As Guid)
            Me.m_UserID = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this to False clears no other right, and setting it to True sets none of them in the
    ''' object, so code reading this object has to combine the flags itself.
    ''' </summary>
    Public Property AuthorizationFull() As Boolean
        Get
            Return Me.m_AuthorizationFull
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationFull = Value
        End Set
    End Property
    Public Property AuthorizationNew() As Boolean
        Get
            Return Me.m_AuthorizationNew
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationNew = Value
        End Set
    End Property

    Public Property AuthorizationEdit() As Boolean
        Get
            Return Me.m_AuthorizationEdit
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationEdit = Value
        End Set
    End Property

    Public Property AuthorizationDelete() As Boolean
        Get
            Return Me.m_AuthorizationDelete
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationDelete = Value
        End Set
    End Property

    Public Property AuthorizationRead() As Boolean
        Get
            Return Me.m_AuthorizationRead
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationRead = Value
        End Set
    End Property

    Public Property AuthorizationAuthorization() As Boolean
        Get
            Return Me.m_AuthorizationAuthorization
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AuthorizationAuthorization = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts Nothing or an empty string without a check.
    ''' </summary>
    Public Property UserGroup() As String
        Get
            Return Me.m_sUserGroup
        End Get
        Set(ByVal Value As String)
            Me.m_sUserGroup = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return Me.m_sUserName
        End Get
        Set(ByVal Value As String)
            Me.m_sUserName = Value
        End Set
    End Property
End Class
End Namespace
