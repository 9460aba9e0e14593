''' <summary>
''' Pairs an integer user level with an Allowed flag. The constructor stores the given level and
''' sets Allowed to False, so the flag stays False until a caller sets it.
''' </summary>
Public Class modAuthAllowed
    Private m_iUserLevel As Integer
    Private m_bAllowed As Boolean
    Public Sub New(ByVal iUserLevel As Integer)
        m_iUserLevel = iUserLevel
        Allowed = False
    End Sub

    Public Property UserLevel() As Integer
        Get
            Return m_iUserLevel
        End Get
        Set(ByVal Value As Integer)
            m_iUserLevel = Value
        End Set
    End Property
    Public Property Allowed() As Boolean
        Get
            Return m_bAllowed
        End Get
        Set(ByVal Value As Boolean)
            m_bAllowed = Value
        End Set
    End Property
End Class
