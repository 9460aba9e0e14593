' Exposes an editable LanguagePath string together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface ILanguagePath

        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property LanguagePath() As String

    End Interface
End Namespace
