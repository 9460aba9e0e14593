' Holds one row of import data: an item key in two forms, a Guid (guidKnowHowID) and an Integer
' (iKnowHowID), plus a title and up to four category names. The two keys are independent fields;
' setting one does not fill in the other, so an importer has to assign both if both are read
' later.
Imports System

Namespace Model.DB
Public Class modImport

    ' VariableDeclarations
    Private m_guidKnowHowID As Guid
    Public Property guidKnowHowID() As Guid
        Get
            Return m_guidKnowHowID
        End Get
        Set(ByVal Value As Guid)
            m_guidKnowHowID = Value
        End Set
    End Property
    Private m_iKnowHowID As Integer
    Public Property iKnowHowID() As Integer
        Get
            Return m_iKnowHowID
        End Get
        Set(ByVal Value As Integer)
            m_iKnowHowID = Value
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
    ''' <summary>
    ''' Four fixed category slots rather than a list; each starts as Nothing, so an unused level
    ''' reads Nothing, not "", unless a caller assigns it.
    ''' </summary>
    Private m_sCategory1 As String
    Public Property Category1() As String
        Get
            Return m_sCategory1
        End Get
        Set(ByVal Value As String)
            m_sCategory1 = Value
        End Set
    End Property
    Private m_sCategory2 As String
    Public Property Category2() As String
        Get
            Return m_sCategory2
        End Get
        Set(ByVal Value As String)
            m_sCategory2 = Value
        End Set
    End Property
    Private m_sCategory3 As String
    Public Property Category3() As String
        Get
            Return m_sCategory3
        End Get
        Set(ByVal Value As String)
            m_sCategory3 = Value
        End Set
    End Property
    Private m_sCategory4 As String
    Public Property Category4() As String
        Get
            Return m_sCategory4
        End Get
        Set(ByVal Value As String)
            m_sCategory4 = Value
        End Set
    End Property

End Class
End Namespace
