Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Config
Imports System.IO.Compression

Namespace View.Forms
Partial Public Class frmMain

#Region "Tools menu"

    ''' <summary>
    ''' Language IDs of the messages of the tools menu (section frmMain).
    ''' </summary>
    Private Const i_msg_NEWDATABASE_RESTART As Integer = 100
    Private Const i_msg_RECONNECT_FAILD As Integer = 101
    Private Const i_msg_TOOL_NOT_FOUND As Integer = 102
    Private Const i_msg_COMPACT_SUCCEEDED As Integer = 103
    Private Const i_msg_COMPACT_FAILD As Integer = 104
    Private Const i_msg_DBPASSWORD_CHANGED As Integer = 105
    Private Const i_msg_DBPASSWORD_NOT_CHANGED As Integer = 106
    ''' <summary>
    ''' GetLanguageText looks up each ID under the form's name as section. BackupEnvironment and
    ''' OpenHelpLink replace %1 in the texts for 107 and 110 with the zip path or the link; a text
    ''' without %1 is shown unchanged.
    ''' </summary>
    Private Const i_msg_BACKUP_SUCCEEDED As Integer = 107
    Private Const i_msg_BACKUP_ONLY_ACCESS As Integer = 108
    Private Const i_msg_COMPACT_ONLY_ACCESS As Integer = 109
    Private Const i_msg_OPEN_LINK_FAILD As Integer = 110

    ''' <summary>
    ''' New database (1606): a new environment whose database is a copy of model.khm, made as in
    ''' frmConfig; it becomes the start environment and the program starts again with it.
    ''' </summary>
    Private Sub NewDatabase()
        Try
            Dim Environment As New modEnvironment
            ' Guid.ToString gives 36 characters with four dashes, so removing them leaves a
            ' 32-character hexadecimal ID.
            Environment.EnvironmentID = System.Guid.NewGuid.ToString.Replace("-", "")
            Environment.EnvironmentName = "New Environment"
            ' The new environment goes into the same store, local or server, as the environment
            ' that is active now.
            Dim bLocal As Boolean = m_IConfig.EnvironmentActive.IsLocalEnvironment
            Dim sConfigPath As String
            If bLocal Then
                sConfigPath = m_IConfig.GetConfigPathLocal()
            Else
                sConfigPath = m_IConfig.GetConfigPathServer()
            End If

            Dim frmEdit As New frmConfigEdit(Environment, True, m_IConfig.GetStandardModelDatabasePath, sConfigPath)
            ' Nothing is added or written before this point, so cancelling the dialog leaves every
            ' configuration file unchanged.
            If frmEdit.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            If bLocal Then
                ' Add must come before Write, since the XML file is written from the list that Add
                ' extends.
                m_IConfig.AddEnvironmentLocal(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)
            Else
                m_IConfig.AddEnvironmentServer(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)
            End If
            'The login of the next start offers the new environment first
            m_IConfig.WriteStartUpConfigToXml("-", "-", "-", Environment.EnvironmentID, "-", "-", "-", "-", "-")

            ' The environment and start-up choice are already saved, so answering No keeps the
            ' current session on the old database and only the next start uses the new one.
            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_NEWDATABASE_RESTART), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                'Switch as on changing the user: close the main window and start again
                Dim MainWindow As Form = TryCast(m_I_mdiMain_Menue, Form)
                If Not MainWindow Is Nothing Then MainWindow.Close()
                ' If Close was cancelled, the window stays visible and the restart is skipped.
                ' With no main window found, the restart runs at once.
                If MainWindow Is Nothing OrElse MainWindow.IsDisposed OrElse Not MainWindow.Visible Then Application.Restart()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "NewDatabase", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reconnect (1609, link on the reconnect panel): closes and opens the connection again and
    ''' reloads the tree.
    ''' </summary>
    Private Sub ReconnectDatabase()
        Try
            Dim bConnected As Boolean = False
            Me.Cursor = Cursors.WaitCursor
            ' The old connection is closed first so that the new one starts fresh. bConnected
            ' starts False and is only read back from ConnectDatabase, which reports success
            ' through it.
            m_IDBSystem.CloseDatabaseConnection()
            m_IDBSystem.ConnectDatabase(bConnected, True)
            ' The cursor is reset before any message box, and again in the Catch, so it never
            ' stays as the wait cursor.
            Me.Cursor = Cursors.Default
            If bConnected Then
                pnlReconnect.Visible = False
                m_IfrmTreeView.FillTreeView()
                ' ShowCorrectPanel shows the panel for m_iActivePanel and hides pnlReconnect, so
                ' the editor view returns to the state it had before.
                ShowCorrectPanel()
            Else
                ' On failure the reconnect panel is put on top, so its link can be clicked again
                ' to retry.
                pnlReconnect.Visible = True
                pnlReconnect.BringToFront()
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_RECONNECT_FAILD), MsgBoxStyle.Critical, "KnowHowDB")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogError.ErrorOccured(Me.Name, "ReconnectDatabase", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Change database password (1610): frmDBChangePassword asks, IDBSystem changes it.
    ''' </summary>
    Private Sub ChangeDatabasePassword()
        Try
            ' The dialog gets this empty Hashtable by reference and its entries are handed on
            ' unchanged to ChangeDatabasePassword.
            Dim htDBPassword As New Hashtable
            Dim frmPassword As New frmDBChangePassword(m_IDBSystem, htDBPassword)
            If frmPassword.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' This runs only after the user confirmed, so a cancelled dialog never saves the open
            ' record.
            If Not RecordIsClosed Then Me.SaveRecord(False)
            Me.Cursor = Cursors.WaitCursor
            Dim bChanged As Boolean = m_IDBSystem.ChangeDatabasePassword(m_IConfig, htDBPassword)
            Me.Cursor = Cursors.Default
            If bChanged Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DBPASSWORD_CHANGED), MsgBoxStyle.Information, "KnowHowDB")
            Else
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DBPASSWORD_NOT_CHANGED), MsgBoxStyle.Critical, "KnowHowDB")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogError.ErrorOccured(Me.Name, "ChangeDatabasePassword", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compact database (1612), only for an Access environment.
    ''' </summary>
    Private Sub CompactDatabase()
        Try
            ' The type check runs before the record is saved, so a refusal changes nothing.
            If m_IConfig.EnvironmentActive.DBType <> clsMain.DBTypes.ACCESS Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COMPACT_ONLY_ACCESS), MsgBoxStyle.Information, "KnowHowDB")
                Exit Sub
            End If
            If Not RecordIsClosed Then Me.SaveRecord(False)
            Me.Cursor = Cursors.WaitCursor
            Dim bCompacted As Boolean = m_IDBSystem.CompactDatabase(m_IConfig)
            Me.Cursor = Cursors.Default
            If bCompacted Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COMPACT_SUCCEEDED), MsgBoxStyle.Information, "KnowHowDB")
            Else
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COMPACT_FAILD), MsgBoxStyle.Critical, "KnowHowDB")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogError.ErrorOccured(Me.Name, "CompactDatabase", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Environment backup (1623): a zip file with the database of the active (Access)
    ''' environment and the environments file it is listed in.
    ''' </summary>
    Private Sub BackupEnvironment()
        Try
            Dim Environment As modEnvironment = m_IConfig.EnvironmentActive
            If Environment.DBType <> clsMain.DBTypes.ACCESS Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_BACKUP_ONLY_ACCESS), MsgBoxStyle.Information, "KnowHowDB")
                Exit Sub
            End If
            Dim dlgSave As New SaveFileDialog
            dlgSave.Filter = "(*.zip)|*.zip"
            dlgSave.OverwritePrompt = True
            ' GetFullPath resolves a relative data source against the current directory, so the
            ' dialog opens beside the database file.
            dlgSave.InitialDirectory = IO.Path.GetDirectoryName(IO.Path.GetFullPath(Environment.DBDataSource))
            ' The name is the cleaned environment name, an underscore, and the time as year,
            ' month, day, underscore, 24-hour hour and minute. Two backups within one minute
            ' therefore propose the same name, and OverwritePrompt asks first.
            dlgSave.FileName = clsMain.PrepareFileNameWithoutSpectalCharacters(Environment.EnvironmentName) & "_" & Now.ToString("yyyyMMdd_HHmm") & ".zip"
            If dlgSave.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If Not RecordIsClosed Then Me.SaveRecord(False)

            Dim sEnvironmentsFile As String
            ' The environments file matches the active environment's kind, as in NewDatabase.
            If Environment.IsLocalEnvironment Then
                sEnvironmentsFile = m_IConfig.GetEnvironmentsFilePathLocal
            Else
                sEnvironmentsFile = m_IConfig.GetEnvironmentsFilePathServer
            End If
            Me.Cursor = Cursors.WaitCursor
            ' FileMode.Create truncates an existing file. The inner Using closes the archive
            ' before the stream, so the zip directory is written while the file is still open.
            Using ZipStream As New IO.FileStream(dlgSave.FileName, IO.FileMode.Create)
                Using Archive As New ZipArchive(ZipStream, ZipArchiveMode.Create)
                    ' A missing file is skipped without notice and the success message still
                    ' appears. Entries use the bare file name, so the archive has no folders.
                    For Each sFile As String In New String() {Environment.DBDataSource, sEnvironmentsFile}
                        If IO.File.Exists(sFile) Then
                            'Shared read, the database stays open
                            Using Source As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                                Using Entry As IO.Stream = Archive.CreateEntry(IO.Path.GetFileName(sFile)).Open()
                                    Source.CopyTo(Entry)
                                End Using
                            End Using
                        End If
                    Next
                End Using
            End Using
            Me.Cursor = Cursors.Default
            ' The message shows the full path chosen in the dialog.
            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_BACKUP_SUCCEEDED), "%1", dlgSave.FileName), MsgBoxStyle.Information, "KnowHowDB")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            clsLogError.ErrorOccured(Me.Name, "BackupEnvironment", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calculator, character table and editor (1616-1618) of the system: the Windows tool, or on
    ''' other systems the first of the given programs found on the path.
    ''' </summary>
    Private Sub StartTool(ByVal sWindowsTool As String, ByVal sOtherTools As String())
        Try
            ' Every platform other than Unix and MacOSX counts as Windows. There the tool is
            ' started by name alone, and Process.Start does the lookup.
            If System.Environment.OSVersion.Platform <> PlatformID.Unix And System.Environment.OSVersion.Platform <> PlatformID.MacOSX Then
                Process.Start(sWindowsTool)
                Exit Sub
            End If
            Dim sPath As String = System.Environment.GetEnvironmentVariable("PATH")
            If sPath Is Nothing Then sPath = ""
            ' Tool order ranks above directory order. With tools {a, b}, where b is in the first
            ' PATH entry and a only in the third, a is started.
            For Each sTool As String In sOtherTools
                ' PathSeparator is the platform's list separator. Empty entries, such as those
                ' from a doubled separator, are skipped.
                For Each sDir As String In sPath.Split(IO.Path.PathSeparator)
                    If sDir <> "" AndAlso IO.File.Exists(IO.Path.Combine(sDir, sTool)) Then
                        Process.Start(IO.Path.Combine(sDir, sTool))
                        Exit Sub
                    End If
                Next
            Next
            ' This is reached only when no candidate exists in any PATH directory.
            MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_TOOL_NOT_FOUND), MsgBoxStyle.Information, "KnowHowDB")
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "StartTool", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Help links (1801-1805): the German pages for German, else the English ones.
    ''' </summary>
    Private Sub OpenHelpLink(ByVal iMenueID As Integer)
        Try
            ' LCase makes the check case-insensitive, so "DE" also selects the German pages.
            Dim bGerman As Boolean = (LCase(m_ILanguages.ActiveLanguage.LanguageID) = "de")
            Dim sLink As String = ""
            Select Case iMenueID
                ' IIf evaluates both links and returns Object, which is converted to String here.
                ' A menu ID not listed leaves sLink empty, so nothing opens.
                Case clsMain.MNU_HELP_SUPPORT_ID : sLink = IIf(bGerman, clsMain.HELP_SUPPORT_LINK, clsMain.HELP_SUPPORT_LINK_EN)
                Case clsMain.MNU_HELP_FAQ_ID : sLink = IIf(bGerman, clsMain.HELP_FAQ_LINK, clsMain.HELP_FAQ_LINK_EN)
                Case clsMain.MNU_HELP_TIPPS_ID : sLink = IIf(bGerman, clsMain.HELP_TIPPS_LINK, clsMain.HELP_TIPPS_LINK_EN)
                Case clsMain.MNU_HELP_WEBSITE_ID : sLink = IIf(bGerman, clsMain.HELP_WEBSITE_LINK, clsMain.HELP_WEBSITE_LINK_EN)
                Case clsMain.MNU_HELP_ONLINEHELP_ID : sLink = IIf(bGerman, clsMain.HELP_ONLINEHELP_LINK, clsMain.HELP_ONLINEHELP_LINK_EN)
            End Select
            ' Only Win32Exception is caught here. Any other failure from Process.Start goes to the
            ' outer handler and is logged instead of showing the link.
            Try
                If sLink <> "" Then Process.Start(sLink)
            Catch exStart As System.ComponentModel.Win32Exception
                'No browser: the address is shown so that it can be opened by hand
                MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_OPEN_LINK_FAILD), "%1", sLink), MsgBoxStyle.Information, "KnowHowDB")
            End Try
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "OpenHelpLink", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
