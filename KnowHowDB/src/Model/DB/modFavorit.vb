' Describes one favorite entry: its own FavoritID plus a RecordID, RecordType and Title. Both
' Guids start as Guid.Empty and both strings as Nothing, and nothing here ties FavoritID to
' RecordID, so each must be set on its own.
Imports System

Namespace Model.DB
Public Class modFavorit
    ' VariableDeclarations
    Private m_guidFavoritID As Guid
    Public Property FavoritID() As Guid
        Get
            Return m_guidFavoritID
        End Get
        Set(ByVal Value As Guid)
            m_guidFavoritID = Value
        End Set
    End Property
    Private m_guidRecordID As Guid
    Public Property RecordID() As Guid
        Get
            Return m_guidRecordID
        End Get
        Set(ByVal Value As Guid)
            m_guidRecordID = Value
        End Set
    End Property
    Private m_sRecordType As String
    Public Property RecordType() As String
        Get
            Return m_sRecordType
        End Get
        Set(ByVal Value As String)
            m_sRecordType = Value
        End Set
    End Property
    Private m_STitle As String
    Public Property Title() As String
        Get
            Return m_STitle
        End Get
        Set(ByVal Value As String)
            m_STitle = Value
        End Set
    End Property
End Class
End Namespace
