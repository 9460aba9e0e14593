' Holds a set of system-wide TS_System_ settings together with a DBType text and an enum naming
' the database types. Some properties have initializers ("" for the version and standard style, 1
' for History_Active, "ServerDB" for the DB name, "" for DBType), while the rest start as Nothing,
' Guid.Empty or 0, so a fresh instance is only partly filled.
Namespace Model.DB
Public Class modSystemInfo
    ' VariableDeclarations
    Private m_s_TS_System_DBVersion As String = ""
    Public Property TS_System_DBVersion() As String
        Get
            Return m_s_TS_System_DBVersion
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_DBVersion = Value
        End Set
    End Property
    Private m_s_TS_System_StandardStyle As String = ""
    Public Property TS_System_StandardStyle() As String
        Get
            Return m_s_TS_System_StandardStyle
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_StandardStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an Integer rather than a Boolean, so any number is accepted; the default is 1.
    ''' </summary>
    Private m_i_TS_System_History_Active As Integer = 1
    Public Property TS_System_History_Active() As Integer
        Get
            Return m_i_TS_System_History_Active
        End Get
        Set(ByVal Value As Integer)
            m_i_TS_System_History_Active = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the text "ServerDB" until a caller assigns another name.
    ''' </summary>
    Private m_s_TS_System_DBName As String = "ServerDB"
    Public Property TS_System_DBName() As String
        Get
            Return m_s_TS_System_DBName
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_DBName = Value
        End Set
    End Property
    ''' <summary>
    ''' The image path, link path, English standard style and index service server have no
    ''' initializer and are Nothing on a fresh instance, unlike the "" defaults above.
    ''' </summary>
    Private m_s_TS_System_ImagePath As String
    Public Property TS_System_ImagePath() As String
        Get
            Return m_s_TS_System_ImagePath
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_ImagePath = Value
        End Set
    End Property
    Private m_s_TS_System_LinkPath As String
    Public Property TS_System_LinkPath() As String
        Get
            Return m_s_TS_System_LinkPath
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_LinkPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer starting at 0; no range is enforced.
    ''' </summary>
    Private m_i_TS_System_DeleteLinksWithRecord As Integer
    Public Property TS_System_DeleteLinksWithRecord() As Integer
        Get
            Return m_i_TS_System_DeleteLinksWithRecord
        End Get
        Set(ByVal Value As Integer)
            m_i_TS_System_DeleteLinksWithRecord = Value
        End Set
    End Property
    ''' <summary>
    ''' Guid.Empty until set, so an unset style record and an empty Guid read the same.
    ''' </summary>
    Private m_guid_TS_System_UserDefinedStyleRecordID As Guid
    Public Property TS_System_UserDefinedStyleRecordID() As Guid
        Get
            Return m_guid_TS_System_UserDefinedStyleRecordID
        End Get
        Set(ByVal Value As Guid)
            m_guid_TS_System_UserDefinedStyleRecordID = Value
        End Set
    End Property
    Private m_s_TS_System_StandardStyle_en As String
    Public Property TS_System_StandardStyle_en() As String
        Get
            Return m_s_TS_System_StandardStyle_en
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_StandardStyle_en = Value
        End Set
    End Property
    Private m_s_TS_System_IndexServiceServer As String
    Public Property TS_System_IndexServiceServer() As String
        Get
            Return m_s_TS_System_IndexServiceServer
        End Get
        Set(ByVal Value As String)
            m_s_TS_System_IndexServiceServer = Value
        End Set
    End Property
    ''' <summary>
    ''' Text, not the enum below, so code comparing it with DBTypeEnum has to convert between the
    ''' string and the enum's number or name.
    ''' </summary>
    Private m_s_DBType As String = ""
    Public Property DBType() As String
        Get
            Return m_s_DBType
        End Get
        Set(ByVal value As String)
            m_s_DBType = value
        End Set
    End Property

    ''' <summary>
    ''' Names of the values DBType holds (clsMain.DBTypes).
    ''' </summary>
    Public Enum DBTypeEnum
        ''' <summary>
        ''' Each member takes its number from clsMain.DBTypes, so the two enums stay in step if
        ''' those values change.
        ''' </summary>
        MsAccess = clsMain.DBTypes.ACCESS
        MsSql = clsMain.DBTypes.SQLSERVER
    End Enum
End Class
End Namespace
