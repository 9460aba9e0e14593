Imports ch.daltador.utils.Xml.Config

Namespace DB.Access
    ''' <summary>
    ''' Access counterpart of IDBSql: builds the connection of an Access environment.
    ''' </summary>
    Public Interface IDBAccess

        Function SetDBConnection(ByRef Environment As modEnvironment) As Boolean

    End Interface

End Namespace
