' Describes one link: three Guids (LinkID, RecordID, LinkToRecordID), name, location and
' description texts, a Number, a TypeID and a RecordType. Every value is stored as given, with no
' checks. modKnowHowItem keeps these in its Links list, and its ClearAllValues blanks only
' LinkName on each entry, leaving the other fields here intact.
Imports System

Namespace Model.DB
Public Class modLinks
    ' VariableDeclarations
    Private m_guidLinkID As Guid
    Public Property LinkID() As Guid
        Get
            Return m_guidLinkID
        End Get
        Set(ByVal Value As Guid)
            m_guidLinkID = Value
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
    Private m_sLinkName As String
    Public Property LinkName() As String
        Get
            Return m_sLinkName
        End Get
        Set(ByVal Value As String)
            m_sLinkName = Value
        End Set
    End Property
    Private m_sLocation As String
    Public Property Location() As String
        Get
            Return m_sLocation
        End Get
        Set(ByVal Value As String)
            m_sLocation = Value
        End Set
    End Property
    ''' <summary>
    ''' Independent of RecordID; both start as Guid.Empty, so an unset value cannot be told apart
    ''' from one deliberately set to the empty Guid.
    ''' </summary>
    Private m_LinkToRecordID As Guid
    Public Property LinkToRecordID() As Guid
        Get
            Return m_LinkToRecordID
        End Get
        Set(ByVal Value As Guid)
            m_LinkToRecordID = Value
        End Set
    End Property
    Private m_sDescription As String
    Public Property Description() As String
        Get
            Return m_sDescription
        End Get
        Set(ByVal Value As String)
            m_sDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Number and TypeID are plain integers that start at 0 and have no range check.
    ''' </summary>
    Private m_iNumber As Integer
    Public Property Number() As Integer
        Get
            Return m_iNumber
        End Get
        Set(ByVal Value As Integer)
            m_iNumber = Value
        End Set
    End Property
    Private m_iTypeID As Integer
    Public Property TypeID() As Integer
        Get
            Return m_iTypeID
        End Get
        Set(ByVal Value As Integer)
            m_iTypeID = Value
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
End Class
End Namespace
