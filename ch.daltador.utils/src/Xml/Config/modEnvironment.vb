' Holds one database environment entry: its ID and name, the database type as an integer code,
' data source, user ID, password, initial catalog, a full connection string, and a flag saying
' whether it belongs to the local or the server list. It is a plain data object with no
' validation; each property only reads or writes its private field, and IConfig exposes instances
' of it as the active environment and in its two lists.
Imports System.Xml

Namespace Xml.Config

    Public Class modEnvironment

        ''' <summary>
        ''' Int32 here, whereas IConfig's Add and Edit methods take the DB type as a string.
        ''' </summary>
        Private m_i_DBType As Int32
        Private m_s_DBDataSource As String
        Private m_s_DBPassword As String
        Private m_s_DBUserID As String
        Private m_s_DBInitialCatalog As String
        ''' <summary>
        ''' Kept beside the separate source, user, password and catalog fields; nothing in this
        ''' class derives one from the others, so they can disagree.
        ''' </summary>
        Private m_s_ConnectionString As String
        ''' <summary>
        ''' Tells which IConfig list, local or server, this entry belongs to; False until set.
        ''' </summary>
        Private m_b_IsLocalEnvironment As Boolean
        Private m_s_EnvironmentID As String
        Private m_s_EnvironmentName As String

        Public Property DBType() As Int32
            Get
                Return m_i_DBType
            End Get
            Set(ByVal value As Int32)
                m_i_DBType = value
            End Set
        End Property

        Public Property DBDataSource() As String
            Get
                Return m_s_DBDataSource
            End Get
            Set(ByVal value As String)
                m_s_DBDataSource = value
            End Set
        End Property

        Public Property DBPassword() As String
            Get
                Return m_s_DBPassword
            End Get
            Set(ByVal value As String)
                m_s_DBPassword = value
            End Set
        End Property

        Public Property DBUserID() As String
            Get
                Return m_s_DBUserID
            End Get
            Set(ByVal value As String)
                m_s_DBUserID = value
            End Set
        End Property

        Public Property DBInitialCatalog() As String
            Get
                Return m_s_DBInitialCatalog
            End Get
            Set(ByVal value As String)
                m_s_DBInitialCatalog = value
            End Set
        End Property

        Public Property ConnectionString() As String
            Get
                Return m_s_ConnectionString
            End Get
            Set(ByVal value As String)
                m_s_ConnectionString = value
            End Set
        End Property

        Public Property EnvironmentID() As String
            Get
                Return m_s_EnvironmentID
            End Get
            Set(ByVal value As String)
                m_s_EnvironmentID = value
            End Set
        End Property

        Public Property EnvironmentName() As String
            Get
                Return m_s_EnvironmentName
            End Get
            Set(ByVal value As String)
                m_s_EnvironmentName = value
            End Set
        End Property

        Public Property IsLocalEnvironment() As Boolean
            Get
                Return m_b_IsLocalEnvironment
            End Get
            Set(ByVal value As Boolean)
                m_b_IsLocalEnvironment = value
            End Set
        End Property

    End Class

End Namespace
