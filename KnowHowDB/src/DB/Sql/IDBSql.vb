' SQL-backend contract: connection setup from an environment model, plus the password-change and
' compaction signatures also declared by IDBSystem.
Imports ch.daltador.utils.Xml.Config

Namespace DB.Sql
    Public Interface IDBSql

        Function SetDBConnection(ByRef Environment As modEnvironment) As Boolean

#Region "Method ChangeDatabasePassword"
        Function ChangeDatabasePassword(ByRef I_Config As IConfig, ByRef hashDBPWD As Hashtable) As Boolean
#End Region

#Region "Method ShrinkDatabase"
        Function CompactDatabase(ByRef IConfig As IConfig) As Boolean
#End Region

    End Interface

End Namespace
