Namespace Model.DB
''' <summary>
''' One row of TS_UserGroup, as ReadUserGroups fills it.
''' </summary>
Public Class modUserGroup
    ' VariableDeclarations
    Public Property UserGroupID() As Guid
    Public Property UserGroup() As String
    Public Property Remarks() As String
    Public Property IsSystemGroup() As Boolean
    Public Property IsStandardGroup() As Boolean
    Public Property IsSystemAdministrator() As Boolean
    Public Property IsAllUsers() As Boolean
End Class
End Namespace
