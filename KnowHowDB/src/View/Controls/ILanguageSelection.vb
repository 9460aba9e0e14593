' Exposes the selected language as a string together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface ILanguageSelection

        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property SelectedLanguage() As String

    End Interface
End Namespace
