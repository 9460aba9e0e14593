' Supplies the OLE DB pieces that the inherited import logic asks for (connections, commands,
' parameters, transactions and data adapters) for a Jet database file. A caller first passes
' connection properties to SetDBConnection, which builds the connection string, stores it and
' assigns a new connection to the inherited DBConn. GetDBConnection and GetNewDbDataAdapter read
' that stored state, so they depend on SetDBConnection having run first. Every method catches its
' exceptions, logs them through the shared error logger and returns Nothing (or False) instead of
' throwing, so callers must check the result.
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Model.DB

Namespace DB.Import.Access
    Public Class clsDBAccessImportImpl : Inherits Common.clsDBBaseImportImpl
        Implements IDBAccessImport

#Region "Enums"
#End Region

#Region "Constants"
        Const PROVIDER As String = "Microsoft.Jet.OLEDB.4.0"
#End Region

#Region "Members"
        ''' <summary>
        ''' Written only by SetDBConnection; GetDBConnection builds each new connection from this
        ''' value.
        ''' </summary>
        Private m_sDBConnectionString As String
        Private m_ILogError As ILogError
        Private m_sWC As String = "%"
#End Region

#Region "Properties"

        Public Property DBConnectionString() As String
            Get
                Return m_sDBConnectionString
            End Get
            Set(ByVal value As String)
                m_sDBConnectionString = value
            End Set
        End Property
#End Region

#Region "Constructor & Destructor"
        ''' <summary>
        ''' Private, so instances come only from GetInstance; if fetching the logger fails, the
        ''' error is logged while m_ILogError is still unset.
        ''' </summary>
        Private Sub New()
            Try
                m_ILogError = clsLogError.GetInstance

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "Sub New", , True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Each call creates a separate instance with its own connection string and logger
        ''' reference.
        ''' </summary>
        Public Shared Function GetInstance() As clsDBAccessImportImpl
            Return New clsDBAccessImportImpl()
        End Function
#End Region

#Region "Public Functions"

        Public Function SetDBConnection(ByRef DBAccessConnectionProperties As modDBAccessConnectionProperties) As Boolean Implements IDBAccessImport.SetDBConnection
            Try
                Dim sConnectionString As String
                ' An empty FullConnectionString means every key is assembled from the individual
                ' properties, and each key is written even when its value is empty; the result
                ' ends with a trailing space.
                If DBAccessConnectionProperties.FullConnectionString = "" Then
                    sConnectionString = "Provider=" + PROVIDER + ";Data Source=" & DBAccessConnectionProperties.DataSource & ";Jet OLEDB:Database Password=" & DBAccessConnectionProperties.JetOLEDBDatabasePassword & ";Password=" & DBAccessConnectionProperties.Password & ";User ID=" & DBAccessConnectionProperties.UserID & ";Mode=" & DBAccessConnectionProperties.Mode & ";Extended Properties=" & DBAccessConnectionProperties.ExtendedProperties & ";Jet OLEDB:System database=" & DBAccessConnectionProperties.JetOLEDBSystemdatabase & ";OLE DB Services =" & DBAccessConnectionProperties.OLEDBServices & ";Jet OLEDB:Registry Path=" & DBAccessConnectionProperties.JetOLEDBRegistryPath & ";Jet OLEDB:Engine Type=" & DBAccessConnectionProperties.JetOLEDBEngineType & ";Jet OLEDB:Database Locking Mode=" & DBAccessConnectionProperties.JetOLEDBDatabaseLockingMode & ";Jet OLEDB:Global Partial Bulk Ops=" & DBAccessConnectionProperties.JetOLEDBGlobalPartialBulkOps & ";Jet OLEDB:Global Bulk Transactions=" & DBAccessConnectionProperties.JetOLEDBGlobalBulkTransactions & ";Jet OLEDB:New Database Password=" & DBAccessConnectionProperties.JetOLEDBNewDatabasePassword & ";Jet OLEDB:Create System Database=" & DBAccessConnectionProperties.JetOLEDBCreateSystemDatabase & ";Jet OLEDB:Encrypt Database=" & DBAccessConnectionProperties.JetOLEDBEncryptDatabase & ";Jet OLEDB:Don't Copy Locale on Compact=" & DBAccessConnectionProperties.JetOLEDBDontCopyLocaleonCompact & ";Jet OLEDB:Compact Without Replica Repair=" & DBAccessConnectionProperties.JetOLEDBCompactWithoutReplicaRepair & ";Jet OLEDB:SFP=" & DBAccessConnectionProperties.JetOLEDBSFP & " "
                Else
                    sConnectionString = DBAccessConnectionProperties.FullConnectionString
                    ' The separator is added so the appended password key does not run into the
                    ' last value, e.g. "Data Source=a.mdb" becomes "Data Source=a.mdb;Jet
                    ' OLEDB:Database Password=" followed by the password.
                    If Not sConnectionString.EndsWith(";") Then
                        sConnectionString = sConnectionString & ";"
                    End If
                    sConnectionString = sConnectionString & "Jet OLEDB:Database Password=" & DBAccessConnectionProperties.JetOLEDBDatabasePassword
                End If
                Me.DBConnectionString = sConnectionString


                ' The connection is created here but not opened; opening it is left to the code
                ' that uses DBConn.
                Me.DBConn = New OleDb.OleDbConnection(Me.DBConnectionString)
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "SetDBConnection", , True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns a command with no connection or text set; the caller must assign both.
        ''' </summary>
        Public Overrides Function GetNewDBCommand() As System.Data.Common.DbCommand
            Try
                Dim FileDBCommand As OleDb.OleDbCommand
                FileDBCommand = New OleDb.OleDbCommand
                Return FileDBCommand

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "GetNewDBCommand", , True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Each call returns a new, unopened connection built from the stored string, separate from
        ''' DBConn; the caller owns it and must close it.
        ''' </summary>
        Public Function GetDBConnection() As System.Data.Common.DbConnection Implements IDBAccessImport.GetDBConnection
            Try
                Dim Connection As OleDb.OleDbConnection
                Connection = New OleDb.OleDbConnection(Me.DBConnectionString)
                Return Connection

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "GetDBConnection", , True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns an empty parameter whose name, type and value the caller fills in.
        ''' </summary>
        Public Overrides Function GetNewDBParameter() As System.Data.Common.DbParameter
            Try
                Dim Parameter As OleDb.OleDbParameter
                Parameter = New OleDb.OleDbParameter
                Return Parameter

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "GetNewDBParameter", , True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The connection must already be open and be an OleDbConnection; otherwise
        ''' BeginTransaction or the cast throws, the error is logged and Nothing is returned.
        ''' </summary>
        Public Overrides Function GetNewDBTransaction(ByRef Connection As System.Data.Common.DbConnection) As System.Data.Common.DbTransaction
            Try
                Dim Transaction As OleDb.OleDbTransaction
                Transaction = CType(Connection.BeginTransaction(), OleDb.OleDbTransaction)
                Return Transaction

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "GetNewDBTransaction", , True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The adapter is bound to the shared DBConn rather than a new connection, so
        ''' SetDBConnection must have assigned an OLE DB connection for the cast to succeed.
        ''' </summary>
        Public Overrides Function GetNewDbDataAdapter(ByVal sQuery As String) As System.Data.Common.DbDataAdapter
            Try
                Return New OleDb.OleDbDataAdapter(sQuery, CType(DBConn, OleDb.OleDbConnection))
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImportImpl", "GetNewDbDataAdapter", , True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

#End Region

#Region "Private Functions"

#End Region

    End Class

End Namespace
