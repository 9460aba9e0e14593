' Exposes an integer VersionType setting together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface IVersionType

        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property VersionType() As Integer

    End Interface
End Namespace
