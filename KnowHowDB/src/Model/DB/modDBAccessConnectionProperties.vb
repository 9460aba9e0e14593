' Holds the settings for an OLE DB connection to a Jet database as a plain set of values, with no
' methods that combine or check them. Apart from the integer DBOverConString, every setting is a
' String, including flags such as "True"/"False" and numeric options, so any text a caller assigns
' is kept and returned unchanged. Most fields have an initializer, so a new instance already
' carries a full set of values; FullConnectionString has none and is Nothing until set. The class
' shares several property names with modDBSqlConnectionProperties but no base type or interface,
' so code has to handle the two separately.
Imports System

Namespace Model.DB
    Public Class modDBAccessConnectionProperties
        ''' <summary>
        ''' Integer with no initializer, so it reads 0 until assigned; nothing here limits which
        ''' numbers it may take.
        ''' </summary>
        Private m_iDBOverConString As Integer
        Public Property DBOverConString() As Integer
            Get
                Return m_iDBOverConString
            End Get
            Set(ByVal value As Integer)
                m_iDBOverConString = value
            End Set
        End Property
        ''' <summary>
        ''' No initializer, so unlike the other text settings it is Nothing, not an empty string, on
        ''' a fresh instance; a caller testing for "" will not match an unset value.
        ''' </summary>
        Private m_sFullConnectionString As String
        Public Property FullConnectionString() As String
            Get
                Return m_sFullConnectionString
            End Get
            Set(ByVal value As String)
                m_sFullConnectionString = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults to the Jet 4.0 OLE DB provider name; replacing it only changes the stored text,
        ''' and nothing here checks that the provider is installed.
        ''' </summary>
        Private m_sProvider As String = "Microsoft.Jet.OLEDB.4.0"
        Public Property Provider() As String
            Get
                Return m_sProvider
            End Get
            Set(ByVal value As String)
                m_sProvider = value
            End Set
        End Property
        ''' <summary>
        ''' Kept as the text "True" rather than a Boolean, so a caller reading it must compare or
        ''' convert the string itself.
        ''' </summary>
        Private m_sMultipleActiveResultSets As String = "True"
        Public Property MultipleActiveResultSets() As String
            Get
                Return m_sMultipleActiveResultSets
            End Get
            Set(ByVal value As String)
                m_sMultipleActiveResultSets = value
            End Set
        End Property
        ''' <summary>
        ''' Password starts as "" while UserID below starts as "Admin", so an instance no caller has
        ''' touched still has a user name but an empty password.
        ''' </summary>
        Private m_sPassword As String = ""
        Public Property Password() As String
            Get
                Return m_sPassword
            End Get
            Set(ByVal value As String)
                m_sPassword = value
            End Set
        End Property
        Private m_sUserID As String = "Admin"
        Public Property UserID() As String
            Get
                Return m_sUserID
            End Get
            Set(ByVal value As String)
                m_sUserID = value
            End Set
        End Property
        ''' <summary>
        ''' Empty by default and never derived from any other property here.
        ''' </summary>
        Private m_sDataSource As String = ""
        Public Property DataSource() As String
            Get
                Return m_sDataSource
            End Get
            Set(ByVal value As String)
                m_sDataSource = value
            End Set
        End Property
        ''' <summary>
        ''' The default text "Share Deny None" is stored verbatim; the class does not check it
        ''' against any list of permitted modes.
        ''' </summary>
        Private m_sMode As String = "Share Deny None"
        Public Property Mode() As String
            Get
                Return m_sMode
            End Get
            Set(ByVal value As String)
                m_sMode = value
            End Set
        End Property
        Private m_sExtendedProperties As String = ""
        Public Property ExtendedProperties() As String
            Get
                Return m_sExtendedProperties
            End Get
            Set(ByVal value As String)
                m_sExtendedProperties = value
            End Set
        End Property
        ''' <summary>
        ''' Starts empty, as do JetOLEDBRegistryPath and both password settings further down.
        ''' </summary>
        Private m_sJetOLEDBSystemdatabase As String = ""
        Public Property JetOLEDBSystemdatabase() As String
            Get
                Return m_sJetOLEDBSystemdatabase
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBSystemdatabase = value
            End Set
        End Property
        ''' <summary>
        ''' Numeric option held as the text "-4"; assignments are not validated, so a string such as
        ''' "abc" is accepted as readily as a number.
        ''' </summary>
        Private m_sOLEDBServices As String = "-4"
        Public Property OLEDBServices() As String
            Get
                Return m_sOLEDBServices
            End Get
            Set(ByVal value As String)
                m_sOLEDBServices = value
            End Set
        End Property
        Private m_sJetOLEDBRegistryPath As String = ""
        Public Property JetOLEDBRegistryPath() As String
            Get
                Return m_sJetOLEDBRegistryPath
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBRegistryPath = value
            End Set
        End Property
        Private m_sJetOLEDBDatabasePassword As String = ""
        Public Property JetOLEDBDatabasePassword() As String
            Get
                Return m_sJetOLEDBDatabasePassword
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBDatabasePassword = value
            End Set
        End Property
        ''' <summary>
        ''' Engine type, locking mode, partial bulk ops and bulk transactions default to the strings
        ''' "5", "1", "2" and "1"; all are text, so arithmetic on them needs an explicit conversion
        ''' by the caller.
        ''' </summary>
        Private m_sJetOLEDBEngineType As String = "5"
        Public Property JetOLEDBEngineType() As String
            Get
                Return m_sJetOLEDBEngineType
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBEngineType = value
            End Set
        End Property
        Private m_sJetOLEDBDatabaseLockingMode As String = "1"
        Public Property JetOLEDBDatabaseLockingMode() As String
            Get
                Return m_sJetOLEDBDatabaseLockingMode
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBDatabaseLockingMode = value
            End Set
        End Property
        Private m_sJetOLEDBGlobalPartialBulkOps As String = "2"
        Public Property JetOLEDBGlobalPartialBulkOps() As String
            Get
                Return m_sJetOLEDBGlobalPartialBulkOps
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBGlobalPartialBulkOps = value
            End Set
        End Property
        Private m_sJetOLEDBGlobalBulkTransactions As String = "1"
        Public Property JetOLEDBGlobalBulkTransactions() As String
            Get
                Return m_sJetOLEDBGlobalBulkTransactions
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBGlobalBulkTransactions = value
            End Set
        End Property
        ''' <summary>
        ''' Independent of JetOLEDBDatabasePassword: setting one never changes the other.
        ''' </summary>
        Private m_JetOLEDBNewDatabasePassword As String = ""
        Public Property JetOLEDBNewDatabasePassword() As String
            Get
                Return m_JetOLEDBNewDatabasePassword
            End Get
            Set(ByVal value As String)
                m_JetOLEDBNewDatabasePassword = value
            End Set
        End Property
        ''' <summary>
        ''' This and the four flags after it default to the text "False"; any string is accepted, so
        ''' "false", "0" or "no" would be stored as given rather than normalised.
        ''' </summary>
        Private m_sJetOLEDBCreateSystemDatabase As String = "False"
        Public Property JetOLEDBCreateSystemDatabase() As String
            Get
                Return m_sJetOLEDBCreateSystemDatabase
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBCreateSystemDatabase = value
            End Set
        End Property
        Private m_sJetOLEDBEncryptDatabase As String = "False"
        Public Property JetOLEDBEncryptDatabase() As String
            Get
                Return m_sJetOLEDBEncryptDatabase
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBEncryptDatabase = value
            End Set
        End Property
        Private m_sJetOLEDBDontCopyLocaleonCompact As String = "False"
        Public Property JetOLEDBDontCopyLocaleonCompact() As String
            Get
                Return m_sJetOLEDBDontCopyLocaleonCompact
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBDontCopyLocaleonCompact = value
            End Set
        End Property
        Private m_sJetOLEDBCompactWithoutReplicaRepair As String = "False"
        Public Property JetOLEDBCompactWithoutReplicaRepair() As String
            Get
                Return m_sJetOLEDBCompactWithoutReplicaRepair
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBCompactWithoutReplicaRepair = value
            End Set
        End Property
        Private m_sJetOLEDBSFP As String = "False"
        Public Property JetOLEDBSFP() As String
            Get
                Return m_sJetOLEDBSFP
            End Get
            Set(ByVal value As String)
                m_sJetOLEDBSFP = value
            End Set
        End Property
    End Class
End Namespace
