' Collects the criteria of one search: the search text, a category Guid, an AttachWordsWith
' number, two scope flags, the InsertFrom and ModifiedFrom texts, a modification date range and a
' FillCategoriesInList flag. The constructor gives every field a defined start value except the
' two dates, which stay at DateTime.MinValue, so callers filtering by date have to set both ends
' themselves.
Imports System

Namespace Model.DB
Public Class modKnowHowSearchForItem

    ''' <summary>
    ''' Sets SearchText, InsertFrom and ModifiedFrom to "" rather than Nothing, so string operations
    ''' on them work without a null check; SearchCategory becomes Guid.Empty.
    ''' </summary>
    Public Sub New()
        m_SearchText = ""
        m_guidSearchCategory = Nothing
        ' 0 is only the start value; nothing here limits which integers may be assigned later.
        m_iAttachWordsWith = 0
        m_bSearchOnlyInTitle = False
        m_bSearchOnlyInRecords = False
        m_sInsertFrom = ""
        m_sModifiedFrom = ""
        m_bFillCategoriesInList = False
    End Sub

    Private m_SearchText As String
    Public Property SearchText() As String
        Get
            Return m_SearchText
        End Get
        Set(ByVal value As String)
            m_SearchText = value
        End Set
    End Property
    Private m_guidSearchCategory As Guid
    Public Property SearchCategory() As Guid
        Get
            Return m_guidSearchCategory
        End Get
        Set(ByVal value As Guid)
            m_guidSearchCategory = value
        End Set
    End Property
    Private m_bSearchOnlyInTitle As Boolean
    Public Property SearchOnlyInTitle() As Boolean
        Get
            Return m_bSearchOnlyInTitle
        End Get
        Set(ByVal Value As Boolean)
            m_bSearchOnlyInTitle = Value
        End Set
    End Property
    Private m_iAttachWordsWith As Integer
    Public Property AttachWordsWith() As Integer
        Get
            Return m_iAttachWordsWith
        End Get
        Set(ByVal Value As Integer)
            m_iAttachWordsWith = Value
        End Set
    End Property
    Private m_bSearchOnlyInRecords As Boolean
    ''' <summary>
    ''' Typed Object although the field is Boolean, so the setter converts whatever it receives: 1
    ''' or "True" store True, 0 or Nothing store False, and text that is neither a Boolean nor a
    ''' number raises InvalidCastException. The getter hands the Boolean back boxed as Object.
    ''' </summary>
    Public Property SearchOnlyInRecords() As Object
        Get
            Return m_bSearchOnlyInRecords
        End Get
        Set(ByVal Value As Object)
            m_bSearchOnlyInRecords = Value
        End Set
    End Property
    Private m_sInsertFrom As String
    Public Property InsertFrom() As String
        Get
            Return m_sInsertFrom
        End Get
        Set(ByVal value As String)
            m_sInsertFrom = value
        End Set
    End Property
    Private m_sModifiedFrom As String
    Public Property ModifiedFrom() As String
        Get
            Return m_sModifiedFrom
        End Get
        Set(ByVal value As String)
            m_sModifiedFrom = value
        End Set
    End Property
    ''' <summary>
    ''' Not set by the constructor, so both date bounds start at DateTime.MinValue until assigned.
    ''' </summary>
    Private m_dModifiedDateFrom As DateTime
    Public Property ModifiedDateFrom() As DateTime
        Get
            Return m_dModifiedDateFrom
        End Get
        Set(ByVal Value As DateTime)
            m_dModifiedDateFrom = Value
        End Set
    End Property
    Private m_dModifiedDateTo As DateTime
    Public Property ModifiedDateTo() As DateTime
        Get
            Return m_dModifiedDateTo
        End Get
        Set(ByVal Value As DateTime)
            m_dModifiedDateTo = Value
        End Set
    End Property
    Private m_bFillCategoriesInList As Boolean
    Public Property FillCategoriesInList() As Boolean
        Get
            Return m_bFillCategoriesInList
        End Get
        Set(ByVal Value As Boolean)
            m_bFillCategoriesInList = Value
        End Set
    End Property
End Class
End Namespace
