' Menu-level authorization queries. Menus are looked up by string ID or integer menu ID, with a
' separate check of whether a menu exists in this version and a parameterless SetAuthorization.
Namespace View.Interface
    Public Interface I_AppAuth
        Function GetVersionName() As String
        Function GetAuthorizationFor(ByVal sID As String) As Boolean
        Function SetAuthorization() As Boolean

        Function GetAuthorization(ByVal iMenueID As Integer) As Boolean
        Function IsMenueAllowedInThisVersion(ByVal iMenueID As Integer) As Boolean

    End Interface
End Namespace
