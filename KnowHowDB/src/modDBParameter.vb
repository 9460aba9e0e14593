''' <summary>
''' Pairs a parameter name with its value as an entry of modDBComContainer.ParameterValues; the only
''' constructor takes both, so every instance is created with a name and a value, though either may
''' be Nothing.
''' </summary>
Public Class modDBParameter

    Public Sub New(ByVal sParameterName As String, ByVal objParameterValue As Object)
        Me.ParameterName = sParameterName
        Me.ParameterValue = objParameterValue
    End Sub

    ''' <summary>
    ''' Typed Object, so any value is stored as is; nothing here turns Nothing into a database null.
    ''' </summary>
    Private m_ParameterValue As Object
    Public Property ParameterValue() As Object
        Get
            Return m_ParameterValue
        End Get
        Set(ByVal value As Object)
            m_ParameterValue = value
        End Set
    End Property
    Private m_ParameterName As String
    Public Property ParameterName() As String
        Get
            Return m_ParameterName
        End Get
        Set(ByVal value As String)
            m_ParameterName = value
        End Set
    End Property


End Class
