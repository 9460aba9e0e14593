' Part of an abstract database base class that runs SQL through the generic ADO.NET DbConnection,
' DbCommand, DbParameter and DbTransaction types, which it gets from GetNewDBCommand,
' GetNewDBParameter and GetNewDBTransaction. It reads and changes knowledge records, link numbers,
' history rows and user data. Locally built queries use positional parameters named after their
' array index, so the SQL text refers to them as @0, @1. ExecuteCommand and GetDataReader take a
' modDBComContainer that describes the SQL and its parameters. On any failure they reopen the
' connection, let the user retry or cancel through frmCheckDBConnectionMessage, and call
' themselves again. UserLogin ties the user methods together, and every method shares the single
' DBConn connection.
Imports System.Data.Common

Imports ch.daltador.utils.Log
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml
Imports ch.daltador.utils.Files

Imports KnowHowDB.Model.DB
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model

Imports KnowHowDB.View
Imports KnowHowDB.View.Controls
Imports KnowHowDB.View.Forms

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData
    Implements IDBSystem

#Region "Interne Variabeln"

    'Connection und Transaktion
    Private m_DBConnection As DbConnection

    'Current Data
    Private m_ActiveRecord As modKnowHowItem
    ''' <summary>
    ''' Read and written only through the Desktop property; nothing else in this class touches it.
    ''' </summary>
    Private m_Desktop As modKnowHowItem

    ''' <summary>
    ''' Retry dialog shared by ExecuteCommand, GetDataReader and their recursive calls; each new
    ''' dialog first closes the one held here, so only one instance stays referenced.
    ''' </summary>
    Private m_frmCheckDBConnectionMessage As frmCheckDBConnectionMessage

#End Region

    ''' <summary>
    ''' Counts rows that have the given record ID and whose deleted flag is True; any count above
    ''' zero means the record is marked deleted.
    ''' </summary>
    Private Function DB_CheckIfRecordIsDeleted(ByVal guidRecordID As System.Guid) As Boolean
        Try

            Dim DBCom As DbCommand = Me.GetNewDBCommand()
            DBCom.Connection = Me.DBConn

            Dim DBParam(1) As DbParameter
            Dim i As Integer
            For i = 0 To DBParam.GetUpperBound(0)
                DBParam(i) = Me.GetNewDBParameter()
                ' The integer index converts to a string name, so the parameters are named 0 and 1
                ' and the SQL below refers to them as @0 and @1.
                DBParam(i).ParameterName = i
            Next

            DBParam(0).Value = guidRecordID
            DBParam(1).Value = True

            DBCom.CommandText = "SELECT count(*) FROM T_KnowHow Where T_KnowHow_RecordID = @" & DBParam(0).ParameterName & " and T_KnowHow_RecordIsDeleted = @" & DBParam(1).ParameterName & ""

            For i = 0 To DBParam.GetUpperBound(0)
                DBCom.Parameters.Add(DBParam(i))
            Next
            ' ExecuteScalar returns an Object, and the comparison with 0 relies on late-bound
            ' numeric conversion of the count.
            If DBCom.ExecuteScalar() > 0 Then Return True Else Return False
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CheckIfRecordIsDeleted", "", True, Me.m_ILogError, ex)
            ' Nothing converted to Boolean is False, so after a logged error the caller gets the
            ' same result as for a record that is not deleted.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes history rows modified strictly before the given date, inside one transaction; a row
    ''' dated exactly dateUntilDate is kept.
    ''' </summary>
    Private Function DB_DeleteHistoryItems(ByVal dateUntilDate As Date) As Boolean
        Dim DBTrans As DbTransaction = Nothing
        Try
            '->Befehl zusammenbauen
            DBTrans = Me.GetNewDBTransaction(Me.DBConn)
            Dim DBCom As DbCommand = Me.GetNewDBCommand
            DBCom.Connection = Me.DBConn
            DBCom.Transaction = DBTrans

            Dim DBParam(0) As DbParameter
            Dim i As Integer = 0
            For i = 0 To DBParam.GetUpperBound(0)
                DBParam(i) = Me.GetNewDBParameter()
                DBParam(i).ParameterName = i
            Next
            DBParam(0).Value = dateUntilDate

            ' Access uses 'Delete *' while SQL Server takes no asterisk, so the statement text
            ' depends on the configured database type; any other type returns False before
            ' anything runs.
            Select Case Me.DBInformation.DBType
                Case modSystemInfo.DBTypeEnum.MsAccess
                    DBCom.CommandText = "Delete * From T_KnowHowHistory Where T_KnowHowHistory_ModDate < @" & DBParam(0).ParameterName & " "
                Case modSystemInfo.DBTypeEnum.MsSql
                    DBCom.CommandText = "Delete From T_KnowHowHistory Where T_KnowHowHistory_ModDate < @" & DBParam(0).ParameterName & " "
                Case Else
                    Return False
            End Select

            For i = 0 To DBParam.GetUpperBound(0)
                DBCom.Parameters.Add(DBParam(i))
            Next

            DBCom.ExecuteNonQuery()

            ' The commit happens only after ExecuteNonQuery has succeeded; an exception before
            ' this point lands in the Catch, which rolls back.
            DBTrans.Commit()

            Return True
        Catch ex As Exception
            'Transaktion rückgängig machen
            If DBTrans IsNot Nothing Then DBTrans.Rollback()
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_DeleteHistoryItems", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest T_Link_Number, or 0 when the table is empty and MAX yields DBNull; after
    ''' a logged error the function ends without Return and yields the Integer default 0 as well.
    ''' </summary>
    Private Function DB_GetMaxLinkNumber() As Integer
        Try
            'Daten abholen
            Dim DBCom As DbCommand = Me.GetNewDBCommand()
            DBCom.Connection = Me.DBConn

            DBCom.CommandText = "SELECT Max(T_Link.T_Link_Number) AS MaxvonT_Link_Number FROM T_Link"

            If Not DBCom.ExecuteScalar Is DBNull.Value Then
                ' The query runs a second time here to fetch the value that the check above only
                ' inspected.
                Return DBCom.ExecuteScalar
            Else
                Return 0
            End If
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetMaxLinkNumber", "", True, Me.m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Der zuletzt geladenen Datensatz
    ''' </summary>
    Public Property ActiveRecord() As modKnowHowItem Implements IDBData.ActiveRecord
        Get
            Return Me.m_ActiveRecord
        End Get
        Set(ByVal value As modKnowHowItem)
            Me.m_ActiveRecord = value
        End Set
    End Property

    Public Property Desktop() As modKnowHowItem Implements IDBData.Desktop
        Get
            Return Me.m_Desktop
        End Get
        Set(ByVal value As modKnowHowItem)
            Me.m_Desktop = value
        End Set
    End Property


#Region "Publc Function"
    ''' <summary>
    ''' Closes DBConn only when it exists and is open, so calling this on a closed or unset
    ''' connection still returns True.
    ''' </summary>
    Public Function CloseDatabaseConnection() As Boolean Implements IDBSystem.CloseDatabaseConnection
        Try
            If Not Me.DBConn Is Nothing Then
                If Me.DBConn.State = ConnectionState.Open Then
                    Me.DBConn.Close()
                End If
            End If

            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "CloseDatabaseConnection", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens DBConn afresh: an open connection is closed first, so every successful call ends with
    ''' a new Open. ConnectionOK mirrors the return value for callers that pass a variable by
    ''' reference, as the retry loops below do.
    ''' </summary>
    Public Function ConnectDatabase(ByRef ConnectionOK As Boolean, ByVal bShowErrorMessage As Boolean) As Boolean Implements IDBSystem.ConnectDatabase
        Try
            'Verbindung öffnen
            If Not Me.DBConn Is Nothing Then
                If Me.DBConn.State = ConnectionState.Open Then
                    Me.DBConn.Close()
                End If
            End If
            ' If DBConn was never set, this line throws and the Catch reports failure, logged
            ' under the name OpenCloseConnection; the retry loops pass False for
            ' bShowErrorMessage.
            Me.DBConn.Open()

            ConnectionOK = True
            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "OpenCloseConnection", "", bShowErrorMessage, Me.m_ILogError, ex)
            ConnectionOK = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a non-query described by DBComContainer inside a transaction and writes the affected
    ''' row count back into the container. An empty CommandText skips execution but still returns
    ''' True. On failure it rolls back and enters a user-driven reconnect-and-retry cycle; it
    ''' returns True only when some attempt succeeds and the user has not cancelled.
    ''' </summary>
    Private Function ExecuteCommand(ByRef DBComContainer As modDBComContainer) As Boolean
        Dim DBTrans As DbTransaction = Nothing
        Try
            '->Befehl zusammenbauen
            Dim DBCom As DbCommand = Me.GetNewDBCommand
            DBCom.Connection = Me.DBConn

            Dim i As Integer
            ' Parameter names are taken from the container unchanged, so they must match the
            ' placeholders in its CommandText.
            For i = 0 To DBComContainer.ParameterValues.Count - 1
                Dim DBParam As DbParameter = Me.GetNewDBParameter()
                DBParam.ParameterName = DBComContainer.ParameterValues.Item(i).ParameterName
                DBParam.Value = DBComContainer.ParameterValues.Item(i).ParameterValue
                DBCom.Parameters.Add(DBParam)
            Next

            If Not DBComContainer.CommandText = "" Then
                '->SQL Statement ausführen
                DBTrans = Me.GetNewDBTransaction(Me.DBConn)
                DBCom.Transaction = DBTrans
                DBCom.CommandText = DBComContainer.CommandText

                DBComContainer.NumberOfModifiedRowsReturnValue = DBCom.ExecuteNonQuery()

                DBTrans.Commit()
            End If

            Return True
        Catch ex As Exception
            ' The rollback comes first, so the failed statement leaves no partial changes before
            ' the connection is reopened below.
            If Not DBTrans Is Nothing Then DBTrans.Rollback()
            Dim bErrorOccured As Boolean = False

            'Verbindung öffnen
            Dim bConnectionOK As Boolean
            ' ConnectDatabase closes and reopens the connection on every call, so this runs at
            ' least once even when the connection itself was fine. While reopening fails, the user
            ' sees language texts 7 and 8 around the exception message. OK tries again; Cancel
            ' marks the job cancelled and leaves with bConnectionOK False.
            Do While Me.ConnectDatabase(bConnectionOK, False) <> True
                If Not m_frmCheckDBConnectionMessage Is Nothing Then
                    m_frmCheckDBConnectionMessage.Close()
                End If

                Dim sCheckDBConnectionMessage As String = Me.m_ILanguages.GetLanguageText("clsDBBaseImpl", 7) & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & Me.m_ILanguages.GetLanguageText("clsDBBaseImpl", 8)
                m_frmCheckDBConnectionMessage = New frmCheckDBConnectionMessage(sCheckDBConnectionMessage)
                ' Records that the user has already seen the error, so the retry loop below does
                ' not show it a second time.
                bErrorOccured = True

                Select Case m_frmCheckDBConnectionMessage.ShowDialog()
                    Case DialogResult.OK

                    Case DialogResult.Cancel
                        DBComContainer.CancelJob = True
                        Exit Do
                End Select
            Loop

            If Not m_frmCheckDBConnectionMessage Is Nothing Then
                m_frmCheckDBConnectionMessage.Close()
            End If

            ' Example: the first reopen succeeds, so bErrorOccured stays False. The loop shows the
            ' original exception message, and OK starts a recursive ExecuteCommand. If that nested
            ' call fails and the user cancels there, it returns False; the loop repeats, finds
            ' CancelJob set and exits, and this call returns False.
            If bConnectionOK Then
                Do
                    If DBComContainer.CancelJob Then Exit Do

                    If Not m_frmCheckDBConnectionMessage Is Nothing Then
                        m_frmCheckDBConnectionMessage.Close()
                    End If
                    If Not bErrorOccured Then
                        'Wenn nicht, dann erster Aufruf und DB-Verbindung ist OK -> Es muss auch noch der Fehlergrund angezeigt werden
                        m_frmCheckDBConnectionMessage = New frmCheckDBConnectionMessage(ex.Message)
                        Select Case m_frmCheckDBConnectionMessage.ShowDialog()
                            Case DialogResult.OK

                            Case DialogResult.Cancel
                                DBComContainer.CancelJob = True
                                Exit Do
                        End Select

                    End If
                Loop Until Me.ExecuteCommand(DBComContainer)

                ' CancelJob decides the result because the loop ends after a cancel as well as
                ' after a successful retry.
                If DBComContainer.CancelJob Then
                    Return False
                Else
                    Return True
                End If
            Else
                ' Reached when the user cancelled while the connection could not be reopened.
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the container with an optional count and an open data reader. The count statement runs
    ''' first on the same command and parameters, then CommandText replaces it for ExecuteReader;
    ''' either step is skipped when its text is empty. No transaction is used. Errors go through the
    ''' same reconnect, ask and retry cycle as ExecuteCommand, here calling GetDataReader again.
    ''' </summary>
    Private Function GetDataReader(ByRef DBComContainer As modDBComContainer) As Boolean
        Try
            '->Befehl zusammenbauen
            Dim DBCom As DbCommand = Me.GetNewDBCommand()
            DBCom.Connection = Me.DBConn

            Dim i As Integer
            For i = 0 To DBComContainer.ParameterValues.Count - 1
                Dim DBParam As DbParameter = Me.GetNewDBParameter()
                DBParam.ParameterName = DBComContainer.ParameterValues.Item(i).ParameterName
                DBParam.Value = DBComContainer.ParameterValues.Item(i).ParameterValue
                DBCom.Parameters.Add(DBParam)
            Next

            If Not DBComContainer.NumberOfResultsCommandText = "" Then
                DBCom.CommandText = DBComContainer.NumberOfResultsCommandText
                DBComContainer.NumberOfResultsReturnValue = DBCom.ExecuteScalar()
            End If

            If Not DBComContainer.CommandText = "" Then
                DBCom.CommandText = DBComContainer.CommandText
                ' The reader placed in the container stays open on DBConn; closing it is left to
                ' the caller, as GetUserDatabases does with its own reader.
                DBComContainer.DataReader = DBCom.ExecuteReader()
            End If

            Return True
        Catch ex As Exception
            Dim bErrorOccured As Boolean = False

            'Verbindung öffnen
            Dim bConnectionOK As Boolean
            ' Same reconnect loop as in ExecuteCommand; a cancel here returns False without any
            ' further attempt.
            Do While Me.ConnectDatabase(bConnectionOK, False) <> True
                If Not m_frmCheckDBConnectionMessage Is Nothing Then
                    m_frmCheckDBConnectionMessage.Close()
                End If

                Dim sCheckDBConnectionMessage As String = Me.m_ILanguages.GetLanguageText("clsDBBaseImpl", 7) & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & Me.m_ILanguages.GetLanguageText("clsDBBaseImpl", 8)
                m_frmCheckDBConnectionMessage = New frmCheckDBConnectionMessage(sCheckDBConnectionMessage)
                bErrorOccured = True

                Select Case m_frmCheckDBConnectionMessage.ShowDialog()
                    Case DialogResult.OK

                    Case DialogResult.Cancel
                        DBComContainer.CancelJob = True
                        Exit Do
                End Select
            Loop

            If Not m_frmCheckDBConnectionMessage Is Nothing Then
                m_frmCheckDBConnectionMessage.Close()
            End If

            If bConnectionOK Then
                Do
                    If DBComContainer.CancelJob Then Exit Do

                    If Not m_frmCheckDBConnectionMessage Is Nothing Then
                        m_frmCheckDBConnectionMessage.Close()
                    End If
                    If Not bErrorOccured Then
                        'Wenn nicht, dann erster Aufruf und DB-Verbindung ist OK -> Es muss auch noch der Fehlergrund angezeigt werden
                        m_frmCheckDBConnectionMessage = New frmCheckDBConnectionMessage(ex.Message)
                        Select Case m_frmCheckDBConnectionMessage.ShowDialog()
                            Case DialogResult.OK

                            Case DialogResult.Cancel
                                DBComContainer.CancelJob = True
                                Exit Do
                        End Select

                    End If
                Loop Until Me.GetDataReader(DBComContainer)

                ' As in ExecuteCommand, a cancel inside a nested attempt ends the loop and is
                ' reported as False here.
                If DBComContainer.CancelJob Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Protected so derived classes can assign the provider-specific connection; the methods here
    ''' all use the connection through this property.
    ''' </summary>
    Protected Property DBConn() As DbConnection
        Get
            Return Me.m_DBConnection
        End Get
        Set(ByVal value As DbConnection)
            Me.m_DBConnection = value
        End Set
    End Property

    ''' <summary>
    ''' Hands out the shared connection object itself, so a caller that closes it affects every
    ''' method in this class.
    ''' </summary>
    Public Function GetDBConnection() As DbConnection Implements IDBSystem.GetDBConnection
        Try
            Return Me.DBConn
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "CloseDatabaseConnection", "", True, Me.m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits both versions on dots and compares only the first segments, as strings. Example:
    ''' sDBVersion '3.0' against a TS_System_DBVersion of '2.4' compares '3' &gt; '2' and returns
    ''' False; '2.9' against '2.4' compares '2' with '2' and returns True, whatever the minor part.
    ''' A version with no dot still works, because Split returns the whole string as segment 0.
    ''' </summary>
    Public Function CheckDBVersion(ByVal sDBVersion As String) As Boolean Implements IDBSystem.CheckDBVersion
        Try
            Dim sVersions As String() = Split(sDBVersion, ".")
            Dim sDBAppVersion As String() = Split(DBInformation.TS_System_DBVersion, ".")

            '-> Erste Stelle entspricht Haupt-Version 
            If sVersions(0) > sDBAppVersion(0) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckDBVersion", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function


#End Region

#Region "User"
    ''' <summary>
    ''' Logs in by password, or by name alone when the password is empty or Nothing, through the
    ''' matching DB_UserLogin overload. Success needs exactly one matching user, after which groups,
    ''' databases and DB info must all load. A failing step clears bResult but does not stop the
    ''' steps after it.
    ''' </summary>
    Public Function UserLogin(ByVal sUserName As String, ByVal sUserPassword As String) As Boolean Implements IDBSystem.UserLogin
        Try
            '->Init
            Dim DBDataReader As DbDataReader = Nothing
            Dim iResultCount As Integer = 0
            Dim bResult As Boolean = True

            '->Check UserData
            If sUserPassword = "" Or sUserPassword Is Nothing Then
                If Not Me.DB_UserLogin(sUserName, DBDataReader) Then bResult = False
            Else
                If Not Me.DB_UserLogin(sUserName, sUserPassword, DBDataReader) Then bResult = False
            End If

            Dim UserList As List(Of modUser) = New List(Of modUser)
            Me.ReadUsers(DBDataReader, UserList)

            ' Zero matches and several matches both fail the login, since no single user can be
            ' chosen.
            If UserList.Count = 1 Then
                'Log On einrichten
                Me.LogedInUser = UserList.Item(0)

                '-> Sprache dem angemeldeten User zuordnen
                For Each itm As ch.daltador.utils.Xml.Languages.clsLanguage In Me.m_ILanguages.AvailableLanguageList
                    ' The user's stored language is compared with each language's description, not
                    ' its ID. The first match becomes active and sets the UI culture: German for
                    ' ID 'de', English for every other ID.
                    If itm.LanguageDescription = Me.LogedInUser.TS_User_UserLanguage Then
                        Me.m_ILanguages.ActiveLanguage = itm
                        Dim sActualLangID As String = LCase(Me.m_ILanguages.ActiveLanguage.LanguageID)

                        Select Case sActualLangID
                            Case "de"
                                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de")
                            Case "en"
                                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
                            Case Else
                                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
                        End Select
                        Exit For
                    End If
                Next

                ' The list is replaced before loading, so groups from an earlier login do not
                ' remain; one group with the administrator flag is enough to make the user an
                ' administrator.
                Me.LogedInUser.UserGroups = New List(Of modUserGroup)
                If Me.GetUserGroups(Me.LogedInUser.TS_User_UserID, "", Me.LogedInUser.UserGroups) Then
                    For Each itm As modUserGroup In Me.LogedInUser.UserGroups
                        If itm.IsSystemAdministrator Then Me.LogedInUser.IsSystemAdministrator = True
                    Next
                Else
                    bResult = False
                End If
                If Not Me.GetUserDatabases() Then
                    bResult = False
                End If

                If Not Me.GetDBInfo() Then
                    bResult = False
                End If

            Else
                bResult = False
            End If

            ' On failure the user is marked offline. When no single user matched, LogedInUser
            ' still holds whatever was set before this call, and that earlier user is the one
            ' marked offline.
            If bResult Then
                Me.SetUserOnOffline(Me.LogedInUser.TS_User_UserID, True)
            Else
                If Not Me.LogedInUser Is Nothing Then Me.SetUserOnOffline(Me.LogedInUser.TS_User_UserID, False)
            End If

            Return bResult

        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "UserLogin", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the call straight to DB_ChangeUserPassword; an exception is logged and reported as
    ''' False.
    ''' </summary>
    Public Function ChangeUserPassword(ByVal guidUserID As System.Guid, ByVal sUserPassword As String) As Boolean Implements IDBSystem.ChangeUserPassword
        Try
            If Me.DB_ChangeUserPassword(guidUserID, sUserPassword) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "ChangeUserPassword", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Loads the groups of one user, optionally filtered by sSearchText, into the caller's list;
    ''' this method does not clear the list, so UserLogin passes a fresh one.
    ''' </summary>
    Public Function GetUserGroups(ByVal guidUserID As System.Guid, _
                                  ByVal sSearchText As String, _
                                  ByRef UserGroups As System.Collections.Generic.List(Of modUserGroup)) As Boolean Implements IDBSystem.GetUserGroups
        Try
            Dim DBDataReader As DbDataReader = Nothing
            If Not Me.DB_GetUserGroups(guidUserID, sSearchText, DBDataReader) Then
                Return False
            End If
            If Not Me.ReadUserGroups(DBDataReader, UserGroups) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetUserGroups(guid,List(of modUserGroup))", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the overload above, but without restricting the groups to one user.
    ''' </summary>
    Public Function GetUserGroups(ByVal sSearchText As String, _
                                  ByRef UserGroups As System.Collections.Generic.List(Of modUserGroup)) As Boolean Implements IDBSystem.GetUserGroups
        Try
            Dim DBDataReader As DbDataReader = Nothing
            If Not Me.DB_GetUserGroups(sSearchText, DBDataReader) Then
                Return False
            End If
            If Not Me.ReadUserGroups(DBDataReader, UserGroups) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetUserGroups(List(of modUserGroups))", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Looks up a single group by ID. UserGroup is assigned only when exactly one row comes back;
    ''' with no match it keeps the caller's value and True is still returned. If the query step
    ''' fails, Exit Function yields the Boolean default False.
    ''' </summary>
    Public Function GetUserGroups(ByVal guidUserGroupID As System.Guid, _
                                  ByRef UserGroup As modUserGroup) As Boolean Implements IDBSystem.GetUserGroups
        Try
            Dim DBDataReader As DbDataReader = Nothing
            If Not Me.DB_GetUserGroups(guidUserGroupID, DBDataReader) Then
                Exit Function
            End If

            Dim UserGroups As System.Collections.Generic.List(Of modUserGroup) = New List(Of modUserGroup)
            If Not Me.ReadUserGroups(DBDataReader, UserGroups) Then
                Return False
            End If

            If UserGroups.Count = 1 Then
                UserGroup = UserGroups.Item(0)
            End If

            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetUserGroups(guid,modUserGroup)", "", True, Me.m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds LogedInUser.Databases from the user's database rows, keyed by UserDatabaseID, so
    ''' LogedInUser must already be set, as UserLogin ensures. Each DBNull column gets a default:
    ''' Guid.Empty for IDs, 'No Name' for the name, 0 for numbers, an empty string for text, and
    ''' True for DBSqlPersistSecurityInfo.
    ''' </summary>
    Private Function GetUserDatabases() As Boolean
        Try
            '-> Init
            Dim DataReader As DbDataReader = Nothing

            '-> Init Dictionary
            Me.LogedInUser.Databases = New Dictionary(Of System.Guid, modDatabase)

            If Not Me.DB_GetUserDatabases(Me.LogedInUser.TS_User_UserID, DataReader) Then
                Return False
            End If

            Do While DataReader.Read
                Dim DBData As modDatabase = New modDatabase
                '-> Daten lesen und Class füllen
                If DataReader.Item("TS_UserDatabase_UserDatabaseID") Is DBNull.Value Then
                    DBData.UserDatabaseID = System.Guid.Empty
                Else
                    DBData.UserDatabaseID = DataReader.Item("TS_UserDatabase_UserDatabaseID")
                End If
                If DataReader.Item("TS_UserDatabase_UserID") Is DBNull.Value Then
                    DBData.UserID = System.Guid.Empty
                Else
                    DBData.UserID = DataReader.Item("TS_UserDatabase_UserID")
                End If
                If DataReader.Item("TS_UserDatabase_DBName") Is DBNull.Value Then
                    DBData.DBName = "No Name"
                Else
                    DBData.DBName = DataReader.Item("TS_UserDatabase_DBName")
                End If
                If DataReader.Item("TS_UserDatabase_DBType") Is DBNull.Value Then
                    DBData.DBType = 0
                Else
                    DBData.DBType = DataReader.Item("TS_UserDatabase_DBType")
                End If
                If DataReader.Item("TS_UserDatabase_DBOrder") Is DBNull.Value Then
                    DBData.DBOrder = 0
                Else
                    DBData.DBOrder = DataReader.Item("TS_UserDatabase_DBOrder")
                End If
                If DataReader.Item("TS_UserDatabase_DBOverConString") Is DBNull.Value Then
                    DBData.DBOverConString = 0
                Else
                    DBData.DBOverConString = DataReader.Item("TS_UserDatabase_DBOverConString")
                End If
                If DataReader.Item("TS_UserDatabase_DBConString") Is DBNull.Value Then
                    DBData.DBConString = ""
                Else
                    DBData.DBConString = DataReader.Item("TS_UserDatabase_DBConString")
                End If
                If DataReader.Item("TS_UserDatabase_DBDataSource") Is DBNull.Value Then
                    DBData.DBDataSource = ""
                Else
                    DBData.DBDataSource = DataReader.Item("TS_UserDatabase_DBDataSource")
                End If
                If DataReader.Item("TS_UserDatabase_DBPassword") Is DBNull.Value Then
                    DBData.DBPassword = ""
                Else
                    DBData.DBPassword = DataReader.Item("TS_UserDatabase_DBPassword")
                End If
                If DataReader.Item("TS_UserDatabase_DBSqlUserID") Is DBNull.Value Then
                    DBData.DBSqlUserID = ""
                Else
                    DBData.DBSqlUserID = DataReader.Item("TS_UserDatabase_DBSqlUserID")
                End If
                If DataReader.Item("TS_UserDatabase_DBSqlInitialCatalog") Is DBNull.Value Then
                    DBData.DBSqlInitialCatalog = ""
                Else
                    DBData.DBSqlInitialCatalog = DataReader.Item("TS_UserDatabase_DBSqlInitialCatalog")
                End If
                If DataReader.Item("TS_UserDatabase_DBSqlPersistSecurityInfo") Is DBNull.Value Then
                    DBData.DBSqlPersistSecurityInfo = True
                Else
                    DBData.DBSqlPersistSecurityInfo = DataReader.Item("TS_UserDatabase_DBSqlPersistSecurityInfo")
                End If

                ' Add throws on a repeated key, for example two rows whose ID is DBNull and so
                ' both map to Guid.Empty. The Catch then logs the error and the function ends
                ' without Return, yielding False, while the dictionary holds the rows read so far.
                Me.LogedInUser.Databases.Add(DBData.UserDatabaseID, DBData)
            Loop
            ' The reader is closed here before UserLogin goes on to GetDBInfo on the same
            ' connection.
            DataReader.Close()

            Return True
        Catch ex As Exception
            'Fehler ist aufgetreten:
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetUserDatabases", "", True, Me.m_ILogError, ex)
        End Try
    End Function

#End Region

End Class
End Namespace
