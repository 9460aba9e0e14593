' Holds a user name, password and EnvironmentID as strings that start as Nothing; the class does
' no checking or hashing and simply returns what was set.
Namespace Model.DB
Public Class modLogin

    Private m_sUserName As String
    Public Property UserName() As String
        Get
            Return m_sUserName
        End Get
        Set(ByVal Value As String)
            m_sUserName = Value
        End Set
    End Property

    Private m_sPassword As String
    Public Property Password() As String
        Get
            Return m_sPassword
        End Get
        Set(ByVal Value As String)
            m_sPassword = Value
        End Set
    End Property

    Private m_sEnvironmentID As String
    Public Property EnvironmentID() As String
        Get
            Return m_sEnvironmentID
        End Get
        Set(ByVal Value As String)
            m_sEnvironmentID = Value
        End Set
    End Property

End Class
End Namespace
