' Carries the data of one knowledge item during a drag: its RecordID, Title and RecordType, a
' reference to the IDBData object it came from, and two integers for the control it was dragged
' from and the drop effects. The class only stores these values and does no drag handling or
' checking, so whoever creates it has to fill every field before handing it on.
Imports System

Namespace Model.DB
Public Class modDragKnowHowItem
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
    Private m_sTitle As String
    Public Property Title() As String
        Get
            Return m_sTitle
        End Get
        Set(ByVal Value As String)
            m_sTitle = Value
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
    ''' <summary>
    ''' Holds a reference to the source object, not a copy of its data, so later changes on that
    ''' object are visible through this property.
    ''' </summary>
    Private m_SourceIDBData As KnowHowDB.DB.Common.IDBData
    Public Property SourceIDBData() As KnowHowDB.DB.Common.IDBData
        Get
            Return m_SourceIDBData
        End Get
        Set(ByVal Value As KnowHowDB.DB.Common.IDBData)
            m_SourceIDBData = Value
        End Set
    End Property
    Private m_iDragedFromControl As Integer
    Public Property DragedFromControl() As Integer
        Get
            Return m_iDragedFromControl
        End Get
        Set(ByVal Value As Integer)
            m_iDragedFromControl = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a plain Integer with no range check, so any number is accepted, including ones
    ''' that match no drop effect.
    ''' </summary>
    Private m_iDragDropEffects As Integer
    Public Property DragDropEffects() As Integer
        Get
            Return m_iDragDropEffects
        End Get
        Set(ByVal Value As Integer)
            m_iDragDropEffects = Value
        End Set
    End Property

End Class
End Namespace
