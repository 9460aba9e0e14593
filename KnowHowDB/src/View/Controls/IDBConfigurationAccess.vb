' Exposes the system database path and the admin name and password as plain strings, together with
' an ev_ValuesUpdated event.
Imports System.Windows.Forms
Imports KnowHowDB.Model.DB

Namespace View.Controls
    Public Interface IDBConfigurationAccess

        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)
        Property SystemDBPath() As String
        Property SystemAdminName() As String
        Property SystemAdminPWD() As String

    End Interface
End Namespace
