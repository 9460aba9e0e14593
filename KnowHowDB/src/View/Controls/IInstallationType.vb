' Exposes an integer InstallationType setting together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface IInstallationType
        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property InstallationType() As Integer
    End Interface
End Namespace
