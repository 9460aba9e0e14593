Namespace Model.DB
''' <summary>
''' One environment in the login combo box; the box shows EnvironmentName.
''' </summary>
Public Class modCboEnvironment
    ' VariableDeclarations
    Public Property EnvironmentID() As String
    Public Property EnvironmentName() As String
    Public Property IsLocalEnvironment() As Boolean

    Public Sub New(ByVal sEnvironmentID As String, ByVal sEnvironmentName As String, ByVal bIsLocalEnvironment As Boolean)
        Me.EnvironmentID = sEnvironmentID
        Me.EnvironmentName = sEnvironmentName
        Me.IsLocalEnvironment = bIsLocalEnvironment
    End Sub

    Public Overrides Function ToString() As String
        Return Me.EnvironmentName
    End Function
End Class
End Namespace
