' Represents one knowledge item in full: identity Guids, type, path, title and text fields, user
' and lock details, insert and change stamps, flags, a list of modLinks and a modAuthorization
' holding the maximum rights. The constructor creates the Links list and the MaxAuthorization
' object so both are usable straight away. ClearAllValues resets most fields to blank values so
' one instance can be reused for another record, but fields it does not assign keep their previous
' contents across the reset.
Imports System
Imports System.Collections.Generic

Namespace Model.DB
Public Class modKnowHowItem
    ' VariableDeclarations
    Dim m_guid_RecordID As Guid
    Public Property RecordID() As Guid
        Get
            Return m_guid_RecordID
        End Get
        Set(ByVal Value As Guid)
            m_guid_RecordID = Value
        End Set
    End Property
    Dim m_guid_HistoryID As Guid
    Public Property HistoryID() As Guid
        Get
            Return m_guid_HistoryID
        End Get
        Set(ByVal Value As Guid)
            m_guid_HistoryID = Value
        End Set
    End Property
    Dim m_guid_CategoryID As Guid
    Public Property CategoryID() As Guid
        Get
            Return m_guid_CategoryID
        End Get
        Set(ByVal Value As Guid)
            m_guid_CategoryID = Value
        End Set
    End Property
    Dim m_guid_LinkRecordID As Guid
    Public Property LinkRecordID() As Guid
        Get
            Return m_guid_LinkRecordID
        End Get
        Set(ByVal Value As Guid)
            m_guid_LinkRecordID = Value
        End Set
    End Property
    Dim m_s_RecordType As String
    Public Property RecordType() As String
        Get
            Return m_s_RecordType
        End Get
        Set(ByVal Value As String)
            m_s_RecordType = Value
        End Set
    End Property
    Dim m_s_FullPath As String
    Public Property FullPath() As String
        Get
            Return m_s_FullPath
        End Get
        Set(ByVal Value As String)
            m_s_FullPath = Value
        End Set
    End Property
    Dim m_s_Title As String
    Public Property Title() As String
        Get
            Return m_s_Title
        End Get
        Set(ByVal value As String)
            m_s_Title = value
        End Set
    End Property
    Dim m_s_Divers As String
    Public Property Divers() As String
        Get
            Return m_s_Divers
        End Get
        Set(ByVal Value As String)
            m_s_Divers = Value
        End Set
    End Property
    Dim m_s_DiversJustText As String
    Public Property DiversJustText() As String
        Get
            Return m_s_DiversJustText
        End Get
        Set(ByVal Value As String)
            m_s_DiversJustText = Value
        End Set
    End Property
    Dim m_guid_UserID As Guid
    Public Property UserID() As Guid
        Get
            Return m_guid_UserID
        End Get
        Set(ByVal Value As Guid)
            m_guid_UserID = Value
        End Set
    End Property
    Dim m_s_UserName As String
    Public Property UserName() As String
        Get
            Return m_s_UserName
        End Get
        Set(ByVal Value As String)
            m_s_UserName = Value
        End Set
    End Property
    Dim m_d_LockingDate As DateTime
    Public Property LockingDate() As DateTime
        Get
            Return m_d_LockingDate
        End Get
        Set(ByVal Value As DateTime)
            m_d_LockingDate = Value
        End Set
    End Property
    Dim m_guid_LockingUserID As Guid
    Public Property LockingUserID() As Guid
        Get
            Return m_guid_LockingUserID
        End Get
        Set(ByVal Value As Guid)
            m_guid_LockingUserID = Value
        End Set
    End Property
    Dim m_s_LockingUserName As String
    Public Property LockingUserName() As String
        Get
            Return m_s_LockingUserName
        End Get
        Set(ByVal Value As String)
            m_s_LockingUserName = Value
        End Set
    End Property
    Dim m_d_MovingLockingDate As DateTime
    Public Property MovingLockingDate() As DateTime
        Get
            Return m_d_MovingLockingDate
        End Get
        Set(ByVal Value As DateTime)
            m_d_MovingLockingDate = Value
        End Set
    End Property
    Dim m_guid_MovingLockingUserID As Guid
    Public Property MovingLockingUserID() As Guid
        Get
            Return m_guid_MovingLockingUserID
        End Get
        Set(ByVal Value As Guid)
            m_guid_MovingLockingUserID = Value
        End Set
    End Property
    Dim m_s_MovingLockingUserName As String
    Public Property MovingLockingUserName() As String
        Get
            Return m_s_MovingLockingUserName
        End Get
        Set(ByVal Value As String)
            m_s_MovingLockingUserName = Value
        End Set
    End Property
    Dim m_s_RecordPassword As String
    Public Property RecordPassword() As String
        Get
            Return m_s_RecordPassword
        End Get
        Set(ByVal Value As String)
            m_s_RecordPassword = Value
        End Set
    End Property
    Dim m_s_SpecialText As String
    Public Property SpecialText() As String
        Get
            Return m_s_SpecialText
        End Get
        Set(ByVal Value As String)
            m_s_SpecialText = Value
        End Set
    End Property
    Dim m_d_InsertDate As DateTime
    Public Property InsertDate() As DateTime
        Get
            Return m_d_InsertDate
        End Get
        Set(ByVal Value As DateTime)
            m_d_InsertDate = Value
        End Set
    End Property
    Dim m_guid_ModByUserID As Guid
    Public Property ModByUserID() As Guid
        Get
            Return m_guid_ModByUserID
        End Get
        Set(ByVal Value As Guid)
            m_guid_ModByUserID = Value
        End Set
    End Property
    Dim m_s_ModByUserName As String
    Public Property ModByUserName() As String
        Get
            Return m_s_ModByUserName
        End Get
        Set(ByVal Value As String)
            m_s_ModByUserName = Value
        End Set
    End Property
    Dim m_d_ModDate As DateTime
    Public Property ModDate() As DateTime
        Get
            Return m_d_ModDate
        End Get
        Set(ByVal Value As DateTime)
            m_d_ModDate = Value
        End Set
    End Property
    Dim m_b_RecordIsDeleted As Boolean
    Public Property RecordIsDeleted() As Boolean
        Get
            Return m_b_RecordIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            m_b_RecordIsDeleted = Value
        End Set
    End Property
    Dim m_b_Inherited As Boolean
    Public Property Inherited() As Boolean
        Get
            Return m_b_Inherited
        End Get
        Set(ByVal Value As Boolean)
            m_b_Inherited = Value
        End Set
    End Property
    Dim m_i_Order As Integer
    Public Property Order() As Integer
        Get
            Return m_i_Order
        End Get
        Set(ByVal value As Integer)
            m_i_Order = value
        End Set
    End Property
    Dim m_i_ViewPercentage As Integer
    Public Property ViewPercentage() As Integer
        Get
            Return m_i_ViewPercentage
        End Get
        Set(ByVal Value As Integer)
            m_i_ViewPercentage = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts Nothing; ClearAllValues then skips its link loop, but any For Each over
    ''' Links elsewhere would throw a NullReferenceException.
    ''' </summary>
    Dim m_Links As List(Of modLinks)
    Public Property Links() As List(Of modLinks)
        Get
            Return m_Links
        End Get
        Set(ByVal Value As List(Of modLinks))
            m_Links = Value
        End Set
    End Property
    ''' <summary>
    ''' ClearAllValues writes to this object without a Nothing check, so replacing it with Nothing
    ''' makes that call throw a NullReferenceException.
    ''' </summary>
    Dim m_MaxAuthorization As modAuthorization
    Public Property MaxAuthorization() As modAuthorization
        Get
            Return m_MaxAuthorization
        End Get
        Set(ByVal Value As modAuthorization)
            m_MaxAuthorization = Value
        End Set
    End Property
    Dim m_i_DragedFrom As Integer
    Public Property DragedFrom() As Integer
        Get
            Return m_i_DragedFrom
        End Get
        Set(ByVal Value As Integer)
            m_i_DragedFrom = Value
        End Set
    End Property
    Dim m_bRecordIsLocked As Boolean
    Public Property RecordIsLocked() As Boolean
        Set(ByVal value As Boolean)
            m_bRecordIsLocked = value
        End Set
        Get
            Return m_bRecordIsLocked
        End Get
    End Property
    ''' <summary>
    ''' Gives every new instance an empty Links list and a fresh MaxAuthorization, so callers can
    ''' add links or set rights without creating them first.
    ''' </summary>
    Public Sub New()
        Me.Links = New List(Of modLinks)
        Me.MaxAuthorization = New modAuthorization
    End Sub

    ''' <summary>
    ''' Resets the item for reuse. HistoryID, the three MovingLocking fields and RecordIsLocked are
    ''' not assigned here and keep their values. The function never sets its result, so it always
    ''' returns False, the Boolean default.
    ''' </summary>
    Public Function ClearAllValues() As Boolean

        ' Assigning Nothing to a Guid yields Guid.Empty and to a DateTime yields
        ' DateTime.MinValue, so the cleared ids and dates below hold those default values rather
        ' than a null.
        Me.RecordID = Nothing
        Me.CategoryID = Nothing
        Me.LinkRecordID = Nothing
        Me.RecordType = ""
        Me.FullPath = ""
        Me.Title = ""
        Me.Divers = ""
        Me.DiversJustText = ""
        Me.UserID = Nothing
        Me.UserName = ""
        Me.LockingDate = Nothing
        Me.LockingUserID = Nothing
        Me.LockingUserName = ""
        Me.RecordPassword = ""
        Me.SpecialText = ""
        Me.InsertDate = Nothing
        Me.ModByUserID = Nothing
        Me.ModByUserName = ""
        Me.ModDate = Nothing
        ' Nothing converts to False for a Boolean, so this is the same as assigning False.
        Me.RecordIsDeleted = Nothing
        ' Inherited is reset to True, not False, so a cleared item reads as inherited.
        Me.Inherited = True
        ' False converts to the Integer 0 (an implicit conversion that needs Option Strict Off),
        ' so Order ends as 0.
        Me.Order = False
        ' A cleared item reads 100 here, not 0.
        Me.ViewPercentage = 100
        ' All six rights on the existing MaxAuthorization are set False; the object itself is
        ' kept, not replaced.
        Me.MaxAuthorization.AuthorizationAuthorization = False
        Me.MaxAuthorization.AuthorizationDelete = False
        Me.MaxAuthorization.AuthorizationEdit = False
        Me.MaxAuthorization.AuthorizationFull = False
        Me.MaxAuthorization.AuthorizationNew = False
        Me.MaxAuthorization.AuthorizationRead = False
        Dim o As modLinks
        ' Parsed as (Links Is Nothing) = False, so the loop runs only when Links exists; an empty
        ' list simply does nothing.
        If Me.Links Is Nothing = False Then
            ' Only each link's LinkName is blanked; the entries stay in the list with their ids
            ' and other fields, so a cleared item has as many links as before.
            For Each o In Me.Links
                o.LinkName = ""
            Next
        End If
        ' Nothing converts to 0 for an Integer.
        Me.DragedFrom = Nothing
    End Function
End Class
End Namespace
