' Tracks one search in files: a RecordID, the LinkPath, the word sought, whether it was found and
' two progress flags. All three Booleans start False, so a new object reads as not started, not
' finished and not found; the class never changes them itself, so the code doing the search has to
' set them.
Imports System

Public Class modSearchInFiles
    Private m_guidRecordID As Guid
    Public Property RecordID() As Guid
        Get
            Return m_guidRecordID
        End Get
        Set(ByVal Value As Guid)
            m_guidRecordID = Value
        End Set
    End Property

    Private m_sLinkPath As String
    Public Property LinkPath() As String
        Get
            Return m_sLinkPath
        End Get
        Set(ByVal Value As String)
            m_sLinkPath = Value
        End Set
    End Property

    Private m_sSearchWord As String
    Public Property SearchWord() As String
        Get
            Return m_sSearchWord
        End Get
        Set(ByVal Value As String)
            m_sSearchWord = Value
        End Set
    End Property
    Private m_bWordExists As Boolean
    Public Property bWordExists() As Boolean
        Get
            Return m_bWordExists
        End Get
        Set(ByVal Value As Boolean)
            m_bWordExists = Value
        End Set
    End Property
    ''' <summary>
    ''' SearchingFinished and SearchingStarted are independent; nothing here prevents Finished being
    ''' True while Started is still False.
    ''' </summary>
    Private m_bSearchingFinished As Boolean
    Public Property SearchingFinished() As Boolean
        Get
            Return m_bSearchingFinished
        End Get
        Set(ByVal Value As Boolean)
            m_bSearchingFinished = Value
        End Set
    End Property
    Private m_bSearchingStarted As Boolean
    Public Property SearchingStarted() As Boolean
        Get
            Return m_bSearchingStarted
        End Get
        Set(ByVal Value As Boolean)
            m_bSearchingStarted = Value
        End Set
    End Property
End Class
