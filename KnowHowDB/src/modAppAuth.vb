''' <summary>
''' Holds one authorization entry as six private fields (authorization, user and group GUIDs, a menu
''' number, an authorized flag and a menu type string), each exposed through a plain read/write
''' property that does no validation. A new instance starts with Guid.Empty for the three IDs, 0 for
''' MenuID, False for Authorized and Nothing for MenueType until they are set.
''' </summary>
Public Class modAppAuth
    Private m_AuthorizationID As Guid
    Private m_UserID As Guid
    Private m_UserGroupID As Guid
    Private m_MenuID As Integer
    Private m_Authorized As Boolean
    Private m_MenueType As String

    Public Property AuthorizationID() As Guid
        Get
            Return Me.m_AuthorizationID
        End Get
        Set(ByVal Value As Guid)
            Me.m_AuthorizationID = Value
        End Set
    End Property

    Public Property UserID() As Guid
        Get
            Return Me.m_UserID
        End Get
        Set(ByVal Value As Guid)
            Me.m_UserID = Value
        End Set
    End Property

    Public Property UserGroupID() As Guid
        Get
            Return Me.m_UserGroupID
        End Get
        Set(ByVal Value As Guid)
            Me.m_UserGroupID = Value
        End Set
    End Property

    Public Property MenuID() As Integer
        Get
            Return Me.m_MenuID
        End Get
        Set(ByVal Value As Integer)
            Me.m_MenuID = Value
        End Set
    End Property

    Public Property Authorized() As Boolean
        Get
            Return Me.m_Authorized
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Authorized = Value
        End Set
    End Property

    Public Property MenueType() As String
        Get
            Return Me.m_MenueType
        End Get
        Set(ByVal Value As String)
            Me.m_MenueType = Value
        End Set
    End Property
End Class
