' A reduced record holding only RecordID, CategoryID, RecordType, Title and FullPath, with the
' same names and types as the matching properties of modKnowHowItem. No conversion between the two
' classes exists here, so copying data across means assigning each of the five properties by hand.
' Guids start as Guid.Empty and strings as Nothing.
Imports System

Namespace Model.DB
Public Class modKnowHowItemShort

    Private m_guidRecordID As Guid
    Public Property RecordID() As Guid
        Get
            Return m_guidRecordID
        End Get
        Set(ByVal Value As Guid)
            m_guidRecordID = Value
        End Set
    End Property
    Private m_guidCategoryID As Guid
    Public Property CategoryID() As Guid
        Get
            Return m_guidCategoryID
        End Get
        Set(ByVal Value As Guid)
            m_guidCategoryID = Value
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
    Private m_sTitle As String
    Public Property Title() As String
        Get
            Return m_sTitle
        End Get
        Set(ByVal Value As String)
            m_sTitle = Value
        End Set
    End Property
    Private m_sFullPath As String
    Public Property FullPath() As String
        Get
            Return m_sFullPath
        End Get
        Set(ByVal Value As String)
            m_sFullPath = Value
        End Set
    End Property

End Class
End Namespace
