' Exposes one editable ConfigPath string together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface IConfigPath

        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property ConfigPath() As String

    End Interface
End Namespace
