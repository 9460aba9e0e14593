' Holds the settings for a SQL Server connection as independent properties with no behaviour of
' their own. Besides DBOverConString, an Integer that reads 0 until set, every value is a String,
' so flags such as MultipleActiveResultSets are kept as text like "True". FullConnectionString
' starts as Nothing while the other strings start as "" or "True", so an unset full string and an
' empty one can be told apart.
Imports System

Namespace Model.DB
    Public Class modDBSqlConnectionProperties
        Private m_iDBOverConString As Integer
        Public Property DBOverConString() As Integer
            Get
                Return m_iDBOverConString
            End Get
            Set(ByVal value As Integer)
                m_iDBOverConString = value
            End Set
        End Property
        ''' <summary>
        ''' No initializer, so it is Nothing rather than "" until a caller assigns it.
        ''' </summary>
        Private m_sFullConnectionString As String
        Public Property FullConnectionString() As String
            Get
                Return m_sFullConnectionString
            End Get
            Set(ByVal value As String)
                m_sFullConnectionString = value
            End Set
        End Property
        Private m_sMultipleActiveResultSets As String = "True"
        Public Property MultipleActiveResultSets() As String
            Get
                Return m_sMultipleActiveResultSets
            End Get
            Set(ByVal value As String)
                m_sMultipleActiveResultSets = value
            End Set
        End Property
        Private m_sDataSource As String = ""
        Public Property DataSource() As String
            Get
                Return m_sDataSource
            End Get
            Set(ByVal value As String)
                m_sDataSource = value
            End Set
        End Property
        Private m_sInitialCatalog As String = ""
        Public Property InitialCatalog() As String
            Get
                Return m_sInitialCatalog
            End Get
            Set(ByVal value As String)
                m_sInitialCatalog = value
            End Set
        End Property
        ''' <summary>
        ''' Starts empty rather than "True" or "False"; an empty value is handed back exactly as
        ''' stored.
        ''' </summary>
        Private m_sPersistSecurityInfo As String = ""
        Public Property PersistSecurityInfo() As String
            Get
                Return m_sPersistSecurityInfo
            End Get
            Set(ByVal value As String)
                m_sPersistSecurityInfo = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults to "" here, whereas the Jet settings class defaults its UserID to "Admin"; code
        ''' switching between the two classes should not assume the same starting user.
        ''' </summary>
        Private m_sUserID As String = ""
        Public Property UserID() As String
            Get
                Return m_sUserID
            End Get
            Set(ByVal value As String)
                m_sUserID = value
            End Set
        End Property
        Private m_sPassword As String = ""
        Public Property Password() As String
            Get
                Return m_sPassword
            End Get
            Set(ByVal value As String)
                m_sPassword = value
            End Set
        End Property
    End Class
End Namespace
