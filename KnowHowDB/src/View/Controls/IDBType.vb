' Exposes an integer DBType setting together with an ev_ValuesUpdated event.
Namespace View.Controls
    Public Interface IDBType
        Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs)

        Property DBType() As Integer
    End Interface
End Namespace
