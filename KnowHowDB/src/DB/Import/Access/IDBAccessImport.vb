' Contract for an Access import source: it takes connection properties ByRef and returns a
' provider-neutral DbConnection.
Imports KnowHowDB.Model.DB

Namespace DB.Import.Access
    Public Interface IDBAccessImport

        Function SetDBConnection(ByRef DBAccessConnectionProperties As modDBAccessConnectionProperties) As Boolean
        Function GetDBConnection() As Data.Common.DbConnection
    End Interface
End Namespace
