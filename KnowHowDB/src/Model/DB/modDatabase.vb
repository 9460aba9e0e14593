Option Explicit On
Option Strict On

#Region "Imports"
Imports System.Xml.Serialization
Imports System.Data.Common
Imports KnowHowDB.DB.Common
#End Region

Namespace Model.DB
''' <summary>
''' Data holder for one database entry of a user. It keeps name, type and order, a whole connection
''' string in DBConString, and the separate SQL Server fields. Integers start at 0, strings at
''' Nothing and DBSqlPersistSecurityInfo at False.
''' </summary>
Public Class modDatabase
#Region "Members"
    ''' <summary>
    ''' The Guid fields stay Guid.Empty until assigned, because this class creates no IDs itself.
    ''' </summary>
    Private m_guid_UserDatabaseID As Guid
    Private m_guid_UserID As Guid
    Private m_s_DBName As String
    ''' <summary>
    ''' DBType is a plain Integer with no enumeration, so any number, including a negative one, is
    ''' stored as given.
    ''' </summary>
    Private m_i_DBType As Integer
    ''' <summary>
    ''' Nothing here keeps DBOrder unique, so two entries of the same user may share one order
    ''' value.
    ''' </summary>
    Private m_i_DBOrder As Integer
    ''' <summary>
    ''' An Integer with no range check; the setter accepts any value.
    ''' </summary>
    Private m_i_DBOverConString As Integer
    ''' <summary>
    ''' A whole connection string and the separate fields below are stored side by side. Nothing in
    ''' this class builds one from the other or keeps them in step, so both can hold values at once.
    ''' </summary>
    Private m_s_DBConString As String
    Private m_s_DBDataSource As String
    ''' <summary>
    ''' The password is kept exactly as set and returned unchanged by DBPassword.
    ''' </summary>
    Private m_s_DBPassword As String
    Private m_s_DBSqlUserID As String
    Private m_s_DBSqlInitialCatalog As String
    Private m_b_DBSqlPersistSecurityInfo As Boolean
#End Region

#Region "Properties"
    Public Property UserDatabaseID() As Guid
        Get
            Return Me.m_guid_UserDatabaseID
        End Get
        Set(ByVal Value As Guid)
            Me.m_guid_UserDatabaseID = Value
        End Set
    End Property
    Public Property UserID() As Guid
        Get
            Return Me.m_guid_UserID
        End Get
        Set(ByVal Value As Guid)
            Me.m_guid_UserID = Value
        End Set
    End Property
    Public Property DBName() As String
        Get
            Return Me.m_s_DBName
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBName = Value
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict On, a caller holding the type as a String must convert it explicitly
    ''' before assigning it here.
    ''' </summary>
    Public Property DBType() As Integer
        Get
            Return Me.m_i_DBType
        End Get
        Set(ByVal Value As Integer)
            Me.m_i_DBType = Value
        End Set
    End Property
    Public Property DBOrder() As Integer
        Get
            Return Me.m_i_DBOrder
        End Get
        Set(ByVal Value As Integer)
            Me.m_i_DBOrder = Value
        End Set
    End Property
    Public Property DBOverConString() As Integer
        Get
            Return Me.m_i_DBOverConString
        End Get
        Set(ByVal Value As Integer)
            Me.m_i_DBOverConString = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts Nothing, an empty string or a malformed string, because nothing here parses or
    ''' checks the value.
    ''' </summary>
    Public Property DBConString() As String
        Get
            Return Me.m_s_DBConString
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBConString = Value
        End Set
    End Property
    Public Property DBDataSource() As String
        Get
            Return Me.m_s_DBDataSource
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBDataSource = Value
        End Set
    End Property
    Public Property DBPassword() As String
        Get
            Return Me.m_s_DBPassword
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBPassword = Value
        End Set
    End Property
    Public Property DBSqlUserID() As String
        Get
            Return Me.m_s_DBSqlUserID
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBSqlUserID = Value
        End Set
    End Property
    Public Property DBSqlInitialCatalog() As String
        Get
            Return Me.m_s_DBSqlInitialCatalog
        End Get
        Set(ByVal Value As String)
            Me.m_s_DBSqlInitialCatalog = Value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the flag, and nothing in this class turns it into connection-string text.
    ''' </summary>
    Public Property DBSqlPersistSecurityInfo() As Boolean
        Get
            Return Me.m_b_DBSqlPersistSecurityInfo
        End Get
        Set(ByVal Value As Boolean)
            Me.m_b_DBSqlPersistSecurityInfo = Value
        End Set
    End Property
#End Region

End Class
End Namespace
