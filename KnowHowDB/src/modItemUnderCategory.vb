' Pairs a RecordID with its RecordType and nothing more; unlike the Model.DB classes it is
' declared directly in the project's root namespace.
Imports System

Public Class modItemUnderCategory

    ' VariableDeclarations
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
End Class
