' Implements the Jet OLE DB (Access) side of the database layer: it builds connection strings from
' the active environment, hands out OleDb commands, parameters and transactions, and runs
' provider-specific maintenance and queries. SetDBConnection must run before any query, since
' every query method here sets its command's connection to the inherited DBConn.
' ChangeDatabasePassword and CompactDatabase close that connection, wait for the lock file to
' vanish, work on the file directly, then call SetDBConnection and ConnectDatabase to reopen it.
' Errors are logged through clsLogError and turned into a False, empty or Nothing result instead
' of being rethrown.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Cryptography
Imports System.Data.Common
Imports System.Data.OleDb
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

Namespace DB.Access

    ''' <summary>
    ''' Supplies the OleDb factories and Jet-specific operations on top of the connection handling
    ''' and ConnectDatabase/CloseDatabaseConnection inherited from clsDBBaseImpl.
    ''' </summary>
    Public Class clsDBAccessImpl
        Inherits clsDBBaseImpl
        Implements IDBAccess

#Region " Constants "

        ''' <summary>
        ''' Provider name used in GetConnectionString and GetConnectionExclusive; CompactDatabase
        ''' writes the provider out in its own strings, so a change here does not reach compaction.
        ''' </summary>
        Private Const PROVIDER As String = "Microsoft.Jet.OLEDB.4.0"

#End Region

#Region " private members "

        ''' <summary>
        ''' Holds the string last given to the OleDbConnection by SetDBConnection, with the database
        ''' password already appended.
        ''' </summary>
        Private m_sDBConnectionString As String
        Private m_ILogError As ILogError

        ''' <summary>
        ''' Wildcard put on both sides of search text in the LIKE queries; search text "ann" is
        ''' bound as "%ann%", and empty text gives "%%", which matches every non-null name.
        ''' </summary>
        Private m_sWC As String = "%"
        Private m_DBParameterModifiedDateFrom As DbParameter
        Private m_DBParameterModifiedDateTo As DbParameter
        Private m_DBParameterCategoryID As DbParameter
#End Region

#Region " public members "
        Public Property DBConnectionString() As String
            Get
                DBConnectionString = m_sDBConnectionString
            End Get
            Set(ByVal Value As String)
                m_sDBConnectionString = Value
            End Set
        End Property
#End Region

#Region " constructor "

        ''' <summary>
        ''' Private so instances come only from GetInstance. If getting the logger throws, the error
        ''' is logged while m_ILogError is still unset.
        ''' </summary>
        Private Sub New()
            Try
                m_ILogError = clsLogError.GetInstance
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "Sub New", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Creates a new instance on every call; nothing is cached, so each caller gets its own
        ''' connection state.
        ''' </summary>
        Public Shared Function GetInstance() As clsDBAccessImpl
            Return New clsDBAccessImpl
        End Function

#End Region

#Region " Connect / DisConnect "

        ''' <summary>
        ''' Builds a full Jet connection string from the environment's data source and database
        ''' password with Mode=Share Deny None, so other connections may open the file at the same
        ''' time. The password is inserted as it stands. Returns an empty string on failure, which
        ''' SetDBConnection treats as an error.
        ''' </summary>
        Private Function GetConnectionString(ByRef Environment As modEnvironment) As String
            Try
                GetConnectionString = "Provider=" & PROVIDER & ";Data Source=" & Environment.DBDataSource & ";" & "Jet OLEDB:Database Password=" & Environment.DBPassword & ";" & _
                                        "Password=;User ID=Admin;Mode=Share Deny None;Extended Properties=;Jet OLEDB:System database=;OLE DB Services = -4;Jet OLEDB:Registry Path=;Jet OLEDB:Engine Type=5;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBDataAccessImpl", "GetConnectionString", "", True, m_ILogError, ex)
                GetConnectionString = ""
            End Try
        End Function

        ''' <summary>
        ''' Chooses the connection string and creates, but does not open, the OleDbConnection;
        ''' opening is left to ConnectDatabase. An explicit ConnectionString in the environment wins
        ''' over the built one, and the database password is appended to it in either case.
        ''' </summary>
        Public Function SetDBConnection(ByRef Environment As modEnvironment) As Boolean Implements IDBAccess.SetDBConnection
            Dim sConnectionString As String

            Try

                If Environment.ConnectionString = "" Then
                    sConnectionString = GetConnectionString(Environment)
                    If sConnectionString = "" Then Return False
                Else
                    sConnectionString = Environment.ConnectionString
                    ' A trailing ";" is ensured so the password forms its own key:
                    ' "Provider=X;Data Source=a.khd" with password pw becomes "Provider=X;Data
                    ' Source=a.khd;Jet OLEDB:Database Password=pw".
                    If sConnectionString.EndsWith(";") = False Then
                        sConnectionString = sConnectionString & ";"
                    End If
                    sConnectionString = sConnectionString & "Jet OLEDB:Database Password=" & Environment.DBPassword
                End If

                Me.DBConnectionString = sConnectionString
                Me.DBConn = New OleDbConnection(Me.DBConnectionString)

                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBDataAccessImpl", "SetDBDataConnection", "", True, m_ILogError, ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Builds a connection like GetConnectionString but with Mode=Share Exclusive, which ALTER
        ''' DATABASE PASSWORD needs; the caller opens and closes it. A configured ConnectionString
        ''' is used as it stands plus the password, so exclusivity then depends on what that string
        ''' says.
        ''' </summary>
        Private Function GetConnectionExclusive(ByRef IConfig As IConfig) As OleDbConnection
            Dim DBConnExclusive As OleDbConnection
            Dim sConnectionString As String
            Try
                ' Drops the class's shared connection reference; callers set a new one through
                ' SetDBConnection once they are done.
                DBConn = Nothing
                If IConfig.EnvironmentActive.ConnectionString = "" Then
                    sConnectionString = "Provider=" & PROVIDER & ";Data Source=" & IConfig.EnvironmentActive.DBDataSource & ";" & "Jet OLEDB:Database Password=" & IConfig.EnvironmentActive.DBPassword & ";" & _
                                        "Password=;User ID=Admin;Mode=Share Exclusive;Extended Properties=;Jet OLEDB:System database=;OLE DB Services = -4;Jet OLEDB:Registry Path=;Jet OLEDB:Engine Type=5;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
                Else
                    sConnectionString = IConfig.EnvironmentActive.ConnectionString
                    If sConnectionString.EndsWith(";") = False Then
                        sConnectionString = sConnectionString & ";"
                    End If
                    sConnectionString = sConnectionString & "Jet OLEDB:Database Password=" & IConfig.EnvironmentActive.DBPassword
                End If
                DBConnExclusive = New OleDbConnection(sConnectionString)
                Return DBConnExclusive
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBDataAccessImpl", "GetConnectionExclusive", "", True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

#End Region

#Region " ChangeDatabasePassword "

        ''' <summary>
        ''' Changes the Jet database password, stores the new password encrypted in the active
        ''' environment's XML file and reconnects. hashDBPWD must hold the keys "OldPassword" and
        ''' "NewPassword". Returns False at once, without touching the database, when the given old
        ''' password differs from the configured one.
        ''' </summary>
        Public Overrides Function ChangeDatabasePassword(ByRef I_Config As IConfig, ByRef hashDBPWD As Hashtable) As Boolean
            Dim sCommand As String = ""
            Dim command As DbCommand
            ' This local hides the inherited DBConn, so the exclusive connection opened below
            ' never replaces the shared one.
            Dim DBConn As DbConnection = Nothing
            Try
                If hashDBPWD("OldPassword") <> I_Config.EnvironmentActive.DBPassword Then Return False

                Dim sNewPassword As String = CStr(hashDBPWD("NewPassword"))
                Dim sOldPassword As String = CStr(hashDBPWD("OldPassword"))

                ' A missing hashtable key yields Nothing, which is treated as an empty password
                ' from here on.
                If sNewPassword Is Nothing Then sNewPassword = ""
                If sOldPassword Is Nothing Then sOldPassword = ""
                ' Each password is wrapped in brackets by QuoteDatabasePassword. A "]" inside one
                ' would end the bracketed literal early, so such passwords are refused before
                ' anything is closed. A ";" in the new password would split the connection
                ' strings built from it, so it is refused as well.
                If sNewPassword.Contains("]") OrElse sOldPassword.Contains("]") OrElse sNewPassword.Contains(";") Then Return False

                ' The shared connection is closed first, because an exclusive open cannot succeed
                ' while another connection holds the file.
                CloseDatabaseConnection()

                ' Polls for up to ten seconds, keeping the UI responsive with DoEvents, until the
                ' lock file beside the database is gone; its path is the data source with ".khd"
                ' replaced by ".ldb". After ten seconds the method goes on whether or not the file
                ' is gone.
                Dim dblWaitUntil As Double = DateAndTime.Timer + 10
                While DateAndTime.Timer < dblWaitUntil AndAlso System.IO.File.Exists(Replace(I_Config.EnvironmentActive.DBDataSource, ".khd", ".ldb"))
                    Application.DoEvents()
                End While

                ' ALTER DATABASE PASSWORD takes the new password first and the old one second,
                ' with null standing for no password. New "abc" and old "" give ALTER DATABASE
                ' PASSWORD [abc] null; exactly one of these four assignments matches.
                If sNewPassword = "" And sOldPassword = "" Then sCommand = "ALTER DATABASE PASSWORD null null"
                If sNewPassword = "" And sOldPassword <> "" Then sCommand = "ALTER DATABASE PASSWORD null " & QuoteDatabasePassword(sOldPassword)
                If sNewPassword <> "" And sOldPassword = "" Then sCommand = "ALTER DATABASE PASSWORD " & QuoteDatabasePassword(sNewPassword) & " null"
                If sNewPassword <> "" And sOldPassword <> "" Then sCommand = "ALTER DATABASE PASSWORD " & QuoteDatabasePassword(sNewPassword) & " " & QuoteDatabasePassword(sOldPassword)

                DBConn = GetConnectionExclusive(I_Config)
                DBConn.Open()

                command = DBConn.CreateCommand()
                command.CommandText = sCommand
                ' ExecuteScalar only runs the statement; its result is ignored.
                command.ExecuteScalar()
                DBConn.Close()

                ' Updated only after the database change went through, so SetDBConnection below
                ' builds its connection string with the new password.
                I_Config.EnvironmentActive.DBPassword = sNewPassword

                Dim Crypt As ICryptography
                Dim sEncrypted As String
                Dim bSaved As Boolean = True

                ' The password is saved encrypted. Local and server environments are written to
                ' separate XML files; a failed write leaves the database changed but sets bSaved
                ' to False, which becomes the result even when the reconnect works.
                Crypt = clsCryptographyInit.GetInstance()
                sEncrypted = Crypt.EncryptString(sNewPassword)
                If I_Config.EnvironmentActive.IsLocalEnvironment Then
                    I_Config.EditEnvironmentLocal(I_Config.EnvironmentActive.EnvironmentID, I_Config.EnvironmentActive.EnvironmentName, _
                                                I_Config.EnvironmentActive.DBType, I_Config.EnvironmentActive.DBDataSource, sEncrypted, _
                                                I_Config.EnvironmentActive.DBUserID, I_Config.EnvironmentActive.DBInitialCatalog, I_Config.EnvironmentActive.ConnectionString)
                    If I_Config.WriteEnvironmentLocalToXml(I_Config.GetEnvironmentsFilePathLocal()) = False Then
                        bSaved = False
                    End If
                Else
                    I_Config.EditEnvironmentServer(I_Config.EnvironmentActive.EnvironmentID, I_Config.EnvironmentActive.EnvironmentName, _
                                                I_Config.EnvironmentActive.DBType, I_Config.EnvironmentActive.DBDataSource, sEncrypted, _
                                                I_Config.EnvironmentActive.DBUserID, I_Config.EnvironmentActive.DBInitialCatalog, I_Config.EnvironmentActive.ConnectionString)
                    If I_Config.WriteEnvironmentServerToXml(I_Config.GetEnvironmentsFilePathServer()) = False Then
                        bSaved = False
                    End If
                End If


                ' Returns True only if bConnected is True after ConnectDatabase with the new
                ' password and the environment file was written.
                If Me.SetDBConnection(I_Config.EnvironmentActive) Then
                    'Connect
                    Dim bConnected As Boolean = False
                    ConnectDatabase(bConnected, True)
                    If bConnected = True Then Return bSaved
                    Return False
                End If
                Return False

            Catch ex As Exception

                ' Closes the exclusive connection if one was made and reopens the shared one with
                ' whatever password EnvironmentActive holds at this point, the old one if the
                ' ALTER statement failed. The result then tells only whether the reconnect worked.
                If DBConn IsNot Nothing Then DBConn.Close()
                If Me.SetDBConnection(I_Config.EnvironmentActive) Then
                    'Connect
                    Dim bConnected As Boolean = False
                    ConnectDatabase(bConnected, True)
                    If bConnected = True Then Return True
                    Return False
                End If
                Return False

            End Try
        End Function

        ''' <summary>
        ''' Wraps a password in square brackets for the ALTER statement; the caller must already
        ''' have refused passwords containing "]".
        ''' </summary>
        Private Shared Function QuoteDatabasePassword(ByVal sPassword As String) As String
            Return "[" & sPassword & "]"
        End Function

#End Region

#Region " CompactDatabase "

        ''' <summary>
        ''' Compacts the Jet file in place through a backup copy: close, wait for the lock file,
        ''' copy to a timestamped backup, delete the original, compact the backup back to the
        ''' original path, delete the backup, reconnect. iStep records how far it got so the catch
        ''' block can restore the file and the connection.
        ''' </summary>
        Public Overrides Function CompactDatabase(ByRef IConfig As IConfig) As Boolean
            'define state
            Dim iStep As Integer
            Dim sNameBackup As String = ""
            Try
                ' GetDirectoryName gives an empty string for a bare file name; the backup name is
                ' then relative, and the trailing backslash is added only when there is a
                ' directory.
                Dim sDirectoryName As String = System.IO.Path.GetDirectoryName(IConfig.EnvironmentActive.DBDataSource)
                If sDirectoryName <> "" Then
                    If sDirectoryName.EndsWith("\") = False Then sDirectoryName = sDirectoryName & "\"
                End If
                Dim sFileName As String = System.IO.Path.GetFileName(IConfig.EnvironmentActive.DBDataSource)

                'close db connection
                If CloseDatabaseConnection() = False Then
                    Return False
                End If

                Dim dblWaitUntil As Double = DateAndTime.Timer + 10
                While DateAndTime.Timer < dblWaitUntil AndAlso System.IO.File.Exists(Replace(IConfig.EnvironmentActive.DBDataSource, ".khd", ".ldb"))
                    Application.DoEvents()
                End While

                ' hh is the 12-hour clock: for directory C:\Data\ and file kb.khd at 2:05 PM the
                ' backup is C:\Data\BackUp_<yyyyMMdd>_0205_kb.khd. File.Copy without overwrite
                ' throws if that name already exists.
                sNameBackup = sDirectoryName & "BackUp_" & Now.ToString("yyyyMMdd_hhmm") & "_" & sFileName

                iStep = 1
                'make a backup copy
                System.IO.File.Copy(IConfig.EnvironmentActive.DBDataSource, sNameBackup)

                iStep = 2
                'delete original db
                System.IO.File.Delete(IConfig.EnvironmentActive.DBDataSource)

                ' The deleted file may linger briefly, and the compaction target must not exist,
                ' so this waits up to ten seconds for it to vanish.
                iStep = 3
                dblWaitUntil = DateAndTime.Timer + 10
                While DateAndTime.Timer < dblWaitUntil AndAlso System.IO.File.Exists(IConfig.EnvironmentActive.DBDataSource)
                    Application.DoEvents()
                End While

                Dim sSource, sDest As String

                sDest = ""
                sSource = ""

                ' Both strings carry the current database password, so the compacted file keeps
                ' the same password.
                sDest = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sNameBackup & ";Jet OLEDB:Database Password=" & IConfig.EnvironmentActive.DBPassword & ";Jet OLEDB:Engine Type=5"
                sSource = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IConfig.EnvironmentActive.DBDataSource & ";Jet OLEDB:Database Password=" & IConfig.EnvironmentActive.DBPassword & ";Jet OLEDB:Engine Type=5"

                Dim JetCompactor As JRO.JetEngine
                JetCompactor = New JRO.JetEngineClass

                ' JetEngine.CompactDatabase takes the source first and the destination second, so
                ' the backup held in sDest is read and a new compacted file is written at the
                ' original path held in sSource.
                JetCompactor.CompactDatabase(sDest, sSource)
                ' From here the compacted database exists at the original path.
                iStep = 4

                ' The backup is removed only after compaction succeeded.
                System.IO.File.Delete(sNameBackup)

                If Me.SetDBConnection(IConfig.EnvironmentActive) Then

                    'Connect
                    Dim bConnected As Boolean = False
                    ConnectDatabase(bConnected, True)
                    If bConnected = True Then Return True
                    Return False

                End If
                Return False

            Catch ex As Exception
                ' Recovery depends on progress: at 1 or 2 the original file is still in place, so
                ' the connection is reopened and any partial backup removed; at 3 and 4 the
                ' original is restored from the backup only if it is missing. An exception before
                ' iStep is set matches no case and is only logged.
                Select Case iStep
                    Case 1
                        Me.SetDBConnection(IConfig.EnvironmentActive)
                        'Connect
                        ConnectDatabase(False, True)
                        If System.IO.File.Exists(sNameBackup) Then System.IO.File.Delete(sNameBackup)
                    Case 2
                        Me.SetDBConnection(IConfig.EnvironmentActive)
                        'Connect
                        ConnectDatabase(False, True)
                        If System.IO.File.Exists(sNameBackup) Then System.IO.File.Delete(sNameBackup)
                    Case 3
                        If System.IO.File.Exists(IConfig.EnvironmentActive.DBDataSource) = False Then
                            ' The backup is copied back before it is deleted, so the database
                            ' always has one copy on disk.
                            System.IO.File.Copy(sNameBackup, IConfig.EnvironmentActive.DBDataSource)
                            System.IO.File.Delete(sNameBackup)
                            Me.SetDBConnection(IConfig.EnvironmentActive)
                            'Connect
                            ConnectDatabase(False, True)
                        End If
                    ' At 4 compaction has finished, so a failure comes from deleting the backup or
                    ' from what follows; the original then exists, so nothing is restored or
                    ' reopened here.
                    Case 4
                        If System.IO.File.Exists(IConfig.EnvironmentActive.DBDataSource) = False Then
                            System.IO.File.Copy(sNameBackup, IConfig.EnvironmentActive.DBDataSource)
                            System.IO.File.Delete(sNameBackup)
                            Me.SetDBConnection(IConfig.EnvironmentActive)
                            'Connect
                            ConnectDatabase(False, True)
                        End If
                End Select
                clsLogError.ErrorOccured("clsDBDataAccessImpl", "CompactDatabase", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region " DB_LockRecordsForMoving "

        ''' <summary>
        ''' Marks every record in RecursiveList as locked for moving by this user in one
        ''' transaction, all or nothing. A row is taken only if it has no lock, its lock is older
        ''' than the interval in the literal subtracted from NOW(), or the same user already holds
        ''' it.
        ''' </summary>
        Public Overrides Function DB_LockRecordsForMoving(ByRef RecursiveList As System.Collections.Generic.List(Of modKnowHowItemShort), ByVal guidUserID As System.Guid, ByVal sUserName As String) As Boolean
            Dim DBTransaction As DbTransaction = Nothing

            Try
                Dim iRowsAffectedSingle As Integer = 0
                Dim iRowsAffectedToT As Integer = 0
                Dim ix As Integer = 0

                DBTransaction = GetNewDBTransaction(DBConn)
                Dim DBCommand As DbCommand
                Dim DBParameterRecordID As DbParameter
                Dim DBParameterUserID1 As DbParameter
                Dim DBParameterUserID2 As DbParameter
                Dim DBParameterUserName As DbParameter
                For Each itemshort As modKnowHowItemShort In RecursiveList
                    DBCommand = GetNewDBCommand()
                    DBCommand.Connection = DBConn
                    DBCommand.Transaction = DBTransaction

                    DBParameterRecordID = GetNewDBParameter()
                    ' Names carry the loop index so they are distinct; the SQL refers to them by
                    ' these names, but OleDb binds by position.
                    DBParameterRecordID.ParameterName = "RecordID" & ix.ToString
                    DBParameterRecordID.Value = itemshort.RecordID

                    DBParameterUserID1 = GetNewDBParameter()
                    DBParameterUserID1.ParameterName = "UserID1" & ix.ToString
                    DBParameterUserID1.Value = guidUserID

                    ' A second parameter with the same GUID is needed because each placeholder
                    ' consumes its own positional value.
                    DBParameterUserID2 = GetNewDBParameter()
                    DBParameterUserID2.ParameterName = "UserID2" & ix.ToString
                    DBParameterUserID2.Value = guidUserID

                    DBParameterUserName = GetNewDBParameter()
                    DBParameterUserName.ParameterName = "UserName" & ix.ToString
                    DBParameterUserName.Value = sUserName

                    DBCommand.CommandText = ("Update T_KnowHow " & _
                                             "Set T_KnowHow_MovingLockingDate = now(), " & _
                                             "T_KnowHow_MovingLockingUserID = @" & DBParameterUserID1.ParameterName & ", " & _
                                             "T_KnowHow_MovingLockingUserName = @" & DBParameterUserName.ParameterName & " Where ( " & _
                                             "(T_KnowHow_RecordID = @" & DBParameterRecordID.ParameterName & ") and " & _
                                             "(T_KnowHow_MovingLockingDate is null or T_KnowHow_MovingLockingDate < NOW()-#00.30.00# or T_KnowHow_MovingLockingUserID = @" & DBParameterUserID2.ParameterName & ") )")

                    ' Added in the order their placeholders appear in the SQL: UserID1, UserName,
                    ' RecordID, UserID2. Reordering these Add calls would bind the wrong values.
                    DBCommand.Parameters.Add(DBParameterUserID1)

                    DBCommand.Parameters.Add(DBParameterUserName)
                    DBCommand.Parameters.Add(DBParameterRecordID)
                    DBCommand.Parameters.Add(DBParameterUserID2)
                    iRowsAffectedSingle = DBCommand.ExecuteNonQuery
                    iRowsAffectedToT += iRowsAffectedSingle
                    ix += 1
                Next

                ' Each record must update exactly one row. With three items, one locked by another
                ' user inside the interval, the total is 2, so all updates are rolled back and
                ' False returned. An empty list gives 0 = 0 and commits. A record listed twice
                ' counts twice, since the second update matches the same user's lock.
                If iRowsAffectedToT = RecursiveList.Count Then
                    DBTransaction.Commit()
                    Return True
                Else
                    DBTransaction.Rollback()
                    Return False
                End If

            Catch ex As Exception
                ' Rollback drops any locks already written in this pass.
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBDataAccessImpl", "DB_LockRecordsForMoving", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region " USERS "
        ''' <summary>
        ''' Opens a reader over TS_User rows whose name contains sSearchForUserName, sorted by name.
        ''' On True the reader is handed back open on DBConn and the caller must read and close it.
        ''' </summary>
        Public Overrides Function DB_GetUsers(ByRef sSearchForUserName As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            Try
                Dim DBCommand As DbCommand
                Dim DBParameters(0) As DbParameter
                Dim ix As Integer

                DBCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn

                For ix = 0 To DBParameters.GetUpperBound(0)

                    DBParameters(ix) = GetNewDBParameter()
                    ' The name is just the index as text; the @name in the SQL is matched by
                    ' position, not by this name.
                    DBParameters(ix).ParameterName = CStr(ix)

                Next

                DBParameters(0).Value = m_sWC & sSearchForUserName & m_sWC
                DBCommand.CommandText = "SELECT * FROM TS_User WHERE TS_User.TS_User_UserName like @" & _
                DBParameters(0).ParameterName & " Order by TS_User.TS_User_UserName"

                For ix = 0 To DBParameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParameters(ix))
                Next

                DBDataReader = DBCommand.ExecuteReader

                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "DB_GetAllUsers", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region

#Region " USERGROPUS "

        ''' <summary>
        ''' Lists the groups a given user belongs to, joined through TS_UserAndGroup and filtered by
        ''' a group name containing sSearchText. Parameter 0 is the user ID and 1 the pattern, added
        ''' in the same order as their placeholders.
        ''' </summary>
        Public Overrides Function DB_GetUserGroups(ByVal guidUserID As System.Guid, ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            Try
                Dim DBCommand As DbCommand
                Dim DBParameters(1) As DbParameter
                Dim ix As Integer

                DBCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn

                For ix = 0 To DBParameters.GetUpperBound(0)

                    DBParameters(ix) = GetNewDBParameter()
                    DBParameters(ix).ParameterName = CStr(ix)

                Next

                DBParameters(0).Value = guidUserID
                DBParameters(1).Value = m_sWC & sSearchText & m_sWC
                DBCommand.CommandText = "SELECT TS_UserAndGroup.TS_UserAndGroup_UserID, TS_UserGroup.* FROM TS_UserGroup " & _
                "INNER JOIN TS_UserAndGroup ON TS_UserGroup.TS_UserGroup_UserGroupID = TS_UserAndGroup.TS_UserAndGroup_UserGroupID " & _
                "WHERE TS_UserAndGroup.TS_UserAndGroup_UserID = @" & _
                DBParameters(0).ParameterName & _
                " and TS_UserGroup.TS_UserGroup_UserGroup like @" & _
                DBParameters(1).ParameterName & ""

                For ix = 0 To DBParameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParameters(ix))
                Next

                DBDataReader = DBCommand.ExecuteReader

                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "DB_GetUserGroups(guid,string,DBDataReader)", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lists every group whose name contains sSearchText; empty text gives "%%" and so all
        ''' groups with a non-null name. The reader is returned open for the caller to close.
        ''' </summary>
        Public Overrides Function DB_GetUserGroups(ByVal sSearchText As String, ByRef DBDataReader As System.Data.Common.DbDataReader) As Boolean
            Try
                Dim DBCommand As DbCommand
                Dim DBParameters(0) As DbParameter
                Dim ix As Integer

                DBCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn

                For ix = 0 To DBParameters.GetUpperBound(0)

                    DBParameters(ix) = GetNewDBParameter()
                    DBParameters(ix).ParameterName = CStr(ix)

                Next

                DBParameters(0).Value = m_sWC & sSearchText & m_sWC
                DBCommand.CommandText = "SELECT * FROM TS_UserGroup WHERE TS_UserGroup.TS_UserGroup_UserGroup like @" & _
                DBParameters(0).ParameterName & ""

                For ix = 0 To DBParameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParameters(ix))
                Next

                DBDataReader = DBCommand.ExecuteReader

                Return True

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "DB_GetUserGroups(String, DBDataReader)", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

        ''' <summary>
        ''' Copies the current T_KnowHow row for guidKnowHowID into T_KnowHowHistory as a new
        ''' history entry with a fresh GUID, the given user as modifier and the current time as
        ''' ModDate; every other column comes from the live row. When no row has that ID the
        ''' INSERT...SELECT adds nothing, and the method still commits and returns True.
        ''' </summary>
        Public Overrides Function DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(guidKnowHowID As System.Guid, guidUserID As System.Guid, sUserName As String) As Boolean
            Dim DBTransaction As DbTransaction = Nothing
            Try
                DBTransaction = GetNewDBTransaction(DBConn)

                Dim DBCommand As DbCommand
                Dim DBParameters(3) As DbParameter
                Dim ix As Integer

                DBCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn

                For ix = 0 To DBParameters.GetUpperBound(0)
                    DBParameters(ix) = GetNewDBParameter()
                    DBParameters(ix).ParameterName = CStr(ix)
                Next

                ' Filled in placeholder order: new history ID, modifier ID, modifier name, then
                ' the record ID used in the WHERE clause.
                DBParameters(0).Value = System.Guid.NewGuid
                DBParameters(1).Value = guidUserID
                DBParameters(2).Value = sUserName
                DBParameters(3).Value = guidKnowHowID

                DBCommand.CommandText = "INSERT INTO T_KnowHowHistory ( " & _
                                        "[T_KnowHowHistory_KnowHowHistoryID], " & _
                                        "[T_KnowHowHistory_RecordID], " & _
                                        "[T_KnowHowHistory_CategoryID], " & _
                                        "[T_KnowHowHistory_LinkRecordID], " & _
                                        "[T_KnowHowHistory_RecordType], " & _
                                        "[T_KnowHowHistory_FullPath], " & _
                                        "[T_KnowHowHistory_Title], " & _
                                        "[T_KnowHowHistory_Divers], " & _
                                        "[T_KnowHowHistory_DiversJustText], " & _
                                        "[T_KnowHowHistory_UserID], " & _
                                        "[T_KnowHowHistory_UserName], " & _
                                        "[T_KnowHowHistory_RecordPassword], " & _
                                        "[T_KnowHowHistory_SpecialText], " & _
                                        "[T_KnowHowHistory_InsertDate], " & _
                                        "[T_KnowHowHistory_ModByUserID], " & _
                                        "[T_KnowHowHistory_ModByUserName], " & _
                                        "[T_KnowHowHistory_ModDate], " & _
                                        "[T_KnowHowHistory_RecordIsDeleted], " & _
                                        "[T_KnowHowHistory_Inherited], " & _
                                        "[T_KnowHowHistory_Order], " & _
                                        "[T_KnowHowHistory_ViewPercentage] ) " & _
                                        "SELECT  @" & DBParameters(0).ParameterName & ", " & _
                                        "T_KnowHow_RecordID, " & _
                                        "T_KnowHow_CategoryID, " & _
                                        "T_KnowHow_LinkRecordID, " & _
                                        "T_KnowHow_RecordType, " & _
                                         " T_KnowHow_FullPath, " & _
                                         " T_KnowHow_Title, " & _
                                         "T_KnowHow_Divers, " & _
                                         " T_KnowHow_DiversJustText, " & _
                                         " T_KnowHow_UserID, " & _
                                         " T_KnowHow_UserName, " & _
                                         " T_KnowHow_RecordPassword, " & _
                                         " T_KnowHow_SpecialText, " & _
                                         " T_KnowHow_InsertDate, " & _
                                         " @" & DBParameters(1).ParameterName & ", " & _
                                         "@" & DBParameters(2).ParameterName & ", now(), " & _
                                         " T_KnowHow_RecordIsDeleted, " & _
                                         " T_KnowHow_Inherited , " & _
                                         " T_KnowHow_Order, " & _
                                         " T_KnowHow_ViewPercentage " & _
                                         "FROM T_KnowHow where T_KnowHow_RecordID = @" & DBParameters(3).ParameterName & ""

                For ix = 0 To DBParameters.GetUpperBound(0)
                    DBCommand.Parameters.Add(DBParameters(ix))
                Next

                DBCommand.Transaction = DBTransaction
                DBCommand.ExecuteScalar()

                DBTransaction.Commit()

                Return True


            Catch ex As Exception
                If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
                clsLogError.ErrorOccured("clsDBAccessImpl", "DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#Region "GetNew..."

        ''' <summary>
        ''' Every query method in this class builds its command through this override, which is what
        ''' ties them to OleDb.
        ''' </summary>
        Public Overrides Function GetNewDBCommand() As System.Data.Common.DbCommand
            Try
                Return New OleDbCommand
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "GetNewDBCommand", "", True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' OleDb parameters bind by position; the names callers set only serve to build the SQL
        ''' text.
        ''' </summary>
        Public Overrides Function GetNewDBParameter() As System.Data.Common.DbParameter
            Try
                Return New OleDbParameter
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "GetNewDBParameter", "", True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Starts a transaction on the given connection, which must already be open; on failure it
        ''' logs and returns Nothing.
        ''' </summary>
        Public Overrides Function GetNewDBTransaction(ByRef Connection As System.Data.Common.DbConnection) As System.Data.Common.DbTransaction
            Try
                Return Connection.BeginTransaction
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "GetNewDBTransaction", "", True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' CStr on an enum value yields its underlying number as text, not the member name.
        ''' </summary>
        Public Overrides Function GetDBType() As String

            Try
                Return CStr(DatabaseTyp.Access)
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBAccessImpl", "GetDBType", "", True, m_ILogError, ex)
                Return ""
            End Try

        End Function

#End Region

    End Class

End Namespace
