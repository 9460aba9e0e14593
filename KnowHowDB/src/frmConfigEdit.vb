' A dialog for editing one environment record: its name, whether it uses a standard database file
' or a SQL Server connection, the data source, credentials and an extra connection string. On
' load, FillItem copies the record into the controls, OptionChanged enables or relabels controls
' to match the chosen options, and SetAuthorization hides the SQL choice except in the Enterprise
' edition. OK validates the input and writes it back into m_EnvironmentItem, copying the model
' database when a new file is wanted. Test Connection builds a temporary record and opens and
' closes a connection through the DB.Access or DB.Sql singleton.
Option Strict On
Option Explicit On

Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Log.Error.clsLogError
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Cryptography
Imports KnowHowDB.DB.Access
Imports KnowHowDB.DB.Sql

Public Class frmConfigEdit

    ''' <summary>
    ''' Indices passed with Me.Name to GetLanguageText to fetch the localized text for each control,
    ''' title and message box.
    ''' </summary>
    Private Const i_frm_Title As Short = 0
    Private Const i_lblAdditionalConnectionString As Short = 1
    Private Const i_lbl_ConfirmDBPassword_SQL As Short = 2
    Private Const i_lbl_DBPassword_SQL As Short = 4
    Private Const i_lbl_EnvironmentName As Short = 5
    Private Const i_lbl_InitialCatalog_SQL As Short = 6
    Private Const i_lbl_UserID_SQL As Short = 7
    Private Const i_optSqlDatabase As Short = 8
    Private Const i_opt_StandardDatabase As Short = 9
    Private Const i_cmd_Cancel As Short = 10
    Private Const i_cmd_OK As Short = 11
    Private Const i_lch_DATABASE As Short = 12
    Private Const i_gbx_DATABASEPROPERTIES As Short = 13
    Private Const i_gbx_DATABASETYPE As Short = 14
    Private Const i_gbx_CONNECTTO As Short = 15
    Private Const i_opt_CONNECTTOEXISTINGDATABASE As Short = 16
    Private Const i_opt_CONNCTTONEWDATABASE As Short = 17
    Private Const i_lbl_DATASOURCE_STANDARDDATABASE_NEW As Short = 18
    Private Const i_lbl_DATASOURCE_STANDARDDATABASE_EXISTING As Short = 19
    Private Const i_lbl_DATASOURCE_SQL As Short = 20
    Private Const i_cmd_TESTCONNECTION As Short = 21
    Private Const i_msg_COULD_NOT_CONNECT_DATABASE As Short = 22
    Private Const i_msg_CONNECT_DATABASE_SUCCESSFUL As Short = 23
    Private Const i_msg_PLEASE_INSERT_DATASOURCE As Short = 24
    Private Const i_lbl_DBPassword_ACCESS As Short = 25

    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    ''' <summary>
    ''' Record being edited; only cmdOK_Click writes to it, so Cancel or a failed validation leaves
    ''' its fields as they were.
    ''' </summary>
    Private m_EnvironmentItem As modEnvironment
    ''' <summary>
    ''' Stays False until FillItem has run, so the CheckedChanged events raised while FillItem sets
    ''' the option buttons do not call OptionChanged on half-filled controls.
    ''' </summary>
    Private m_bFormLoaded As Boolean = False
    ''' <summary>
    ''' Chooses the initial "connect to" option in FillItem: new database for True, existing
    ''' database for False.
    ''' </summary>
    Private m_bNewEnvironment As Boolean = False
    ''' <summary>
    ''' Source file copied to txtDataSource when a new standard database is created and the target
    ''' file does not exist yet.
    ''' </summary>
    Private m_sModelDatabasePath As String = ""
    ''' <summary>
    ''' Folder used by FillItem to build a default data source when the record has none.
    ''' </summary>
    Private m_sConfigPath As String = ""

    Public Sub New(ByRef EnvironmentItem As modEnvironment, ByVal bNewEnvironment As Boolean, ByVal sModelDatabasePath As String, ByVal sConfigPath As String)

        Try

            'This call is required by the Windows Form Designer
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            m_EnvironmentItem = EnvironmentItem
            ' Logging and language text come from shared singletons rather than being passed in by
            ' the caller.
            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_bNewEnvironment = bNewEnvironment
            m_sModelDatabasePath = sModelDatabasePath
            m_sConfigPath = sConfigPath

            If Not clsMain.ApplicationIcon Is Nothing Then
                Me.Icon = clsMain.ApplicationIcon
            End If

        Catch ex As Exception
            Call ErrorOccured(Me.Name, "Sub New", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: texts first, then values, then the loaded flag, then the option-dependent
    ''' state, and visibility last.
    ''' </summary>
    Private Sub frmConfigAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Call SetLanguageText()

            Call FillItem()

            m_bFormLoaded = True

            ' Called explicitly because the CheckedChanged events fired during FillItem were
            ' ignored while m_bFormLoaded was False.
            Call OptionChanged()

            ' SetAuthorization only sets Visible and OptionChanged only sets Enabled and Text, so
            ' running this last does not undo the option state.
            Call SetAuthorization()

        Catch ex As Exception
            Call ErrorOccured(Me.Name, "frmConfigAdd_Load", , , m_ILogError, ex)
        End Try

    End Sub

    Private Sub SetLanguageText()

        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_Title)
            Me.lblAdditionalConnectionString.Text = m_ILanguages.GetLanguageText(Me.Name, i_lblAdditionalConnectionString)
            ' lblDataSource starts with the "new standard database" text; OptionChanged replaces
            ' it once the actual options are known, and it also sets lblDBPassword, which is not
            ' set here.
            Me.lblDataSource.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DATASOURCE_STANDARDDATABASE_NEW)
            Me.lblEnvironmentName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_EnvironmentName)
            Me.optSqlDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_optSqlDatabase)
            Me.optStandardDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_StandardDatabase)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_Cancel)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
            Me.lchDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_DATABASE)
            Me.lblInitialCatalog.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_InitialCatalog_SQL)
            Me.lblUserID.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_UserID_SQL)
            Me.lblConfirmDBPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_ConfirmDBPassword_SQL)
            Me.gbxDatabaseProperties.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_DATABASEPROPERTIES)
            Me.gbxDatabaseType.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_DATABASETYPE)
            Me.gbxConnectTo.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_CONNECTTO)
            Me.optConnectToExistingDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_CONNECTTOEXISTINGDATABASE)
            Me.optConnectToNewDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_CONNCTTONEWDATABASE)
            Me.cmdTestConnection.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_TESTCONNECTION)
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "SetLanguageText", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the SQL option and the SQL-only fields first, then shows them again only for the
    ''' Enterprise edition; the other editions listed keep them hidden.
    ''' </summary>
    Private Sub SetAuthorization()

        Try
            optSqlDatabase.Visible = False

            'SQL
            lblInitialCatalog.Visible = False
            txtInitialCatalog.Visible = False
            lblUserID.Visible = False
            txtUserID.Visible = False

            Select Case clsMain.VType

                Case clsVersion.enumTypes.VIP, clsVersion.enumTypes.Premium

                Case clsVersion.enumTypes.Professional

                Case clsVersion.enumTypes.FreeLancer

                Case clsVersion.enumTypes.Enterprise
                    optSqlDatabase.Visible = True
                    lblInitialCatalog.Visible = True
                    txtInitialCatalog.Visible = True
                    lblUserID.Visible = True
                    txtUserID.Visible = True

            End Select

        Catch ex As Exception
            Call ErrorOccured(Me.Name, "SetAuthorization", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each check shows a message, moves focus to the offending field and exits without setting
    ''' DialogResult, so the dialog stays open for correction.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try
            If Me.txtEnvironmentName.Text = "" Then
                MsgBox("Eingabe erforderlich")
                Me.TabControl1.TabPages(0).Focus()
                Me.txtEnvironmentName.Focus()
                Exit Sub
            End If
            If Me.txtDataSource.Text = "" Then
                MsgBox("Eingabe erforderlich")
                Me.TabControl1.TabPages(0).Focus()
                Me.txtDataSource.Focus()
                Exit Sub
            End If
            ' The comparison runs for every database type, including when OptionChanged has
            ' disabled both password boxes.
            If Me.txtDBPassword.Text <> Me.txtConfirmDBPassword.Text Then
                MsgBox("Passwords not equal")
                Me.TabControl1.TabPages(0).Focus()
                Me.txtDBPassword.Focus()
                Exit Sub
            End If

            ' SQL connections also require a user ID and an initial catalog; standard databases do
            ' not.
            If Me.optSqlDatabase.Checked Then
                If Me.txtUserID.Text = "" Then
                    MsgBox("Eingabe erforderlich")
                    Me.TabControl1.TabPages(0).Focus()
                    Me.txtUserID.Focus()
                    Exit Sub
                End If
                If Me.txtInitialCatalog.Text = "" Then
                    MsgBox("Eingabe erforderlich")
                    Me.TabControl1.TabPages(0).Focus()
                    Me.txtInitialCatalog.Focus()
                    Exit Sub
                End If
            End If

            m_EnvironmentItem.EnvironmentName = Me.txtEnvironmentName.Text
            If Me.optStandardDatabase.Checked Then
                ' DBType 0 means standard database and 1 means SQL, the same values FillItem
                ' selects on.
                m_EnvironmentItem.DBType = 0
            Else
                m_EnvironmentItem.DBType = 1
            End If
            m_EnvironmentItem.DBDataSource = txtDataSource.Text
            ' The model database is copied only when no file exists at the target path, so an
            ' existing file is reused as it is. If the copy throws, the Catch logs the error and
            ' DialogResult stays unset, although the name, type and data source above have already
            ' been written into m_EnvironmentItem.
            If Me.optConnectToNewDatabase.Checked Then
                If Not System.IO.File.Exists(Me.txtDataSource.Text) Then
                    System.IO.File.Copy(Me.m_sModelDatabasePath, Me.txtDataSource.Text)
                End If
            End If
            ' A new database stores the encrypted empty string and ignores the password boxes,
            ' which OptionChanged disables in that mode. Otherwise the typed password is stored
            ' encrypted, and FillItem decrypts it when the dialog is next opened.
            If Me.optConnectToNewDatabase.Checked Then
                Dim ICryptography As ch.daltador.utils.Cryptography.ICryptography = ch.daltador.utils.Cryptography.clsCryptographyInit.GetInstance
                m_EnvironmentItem.DBPassword = ICryptography.EncryptString("")
            Else
                Dim ICryptography As ch.daltador.utils.Cryptography.ICryptography = ch.daltador.utils.Cryptography.clsCryptographyInit.GetInstance
                m_EnvironmentItem.DBPassword = ICryptography.EncryptString(txtDBPassword.Text)
            End If
            ' For a standard database these are empty, because OptionChanged clears both boxes
            ' when that option is selected.
            m_EnvironmentItem.DBInitialCatalog = Me.txtInitialCatalog.Text
            m_EnvironmentItem.DBUserID = Me.txtUserID.Text
            m_EnvironmentItem.ConnectionString = Me.txtConnectionString.Text

            ' Setting DialogResult closes a modally shown form and returns OK to the caller of
            ' ShowDialog.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Call ErrorOccured(Me.Name, "cmdOK_Click", , , m_ILogError, ex)
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "cmdCancel_Click", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' One handler for all four option buttons. CheckedChanged fires both for the button that is
    ''' cleared and the one that is set, so OptionChanged can run twice per click; it derives
    ''' everything from the current checked states, so the repeat gives the same result.
    ''' </summary>
    Private Sub opt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optConnectToExistingDatabase.CheckedChanged, _
        optSqlDatabase.CheckedChanged, optStandardDatabase.CheckedChanged, optConnectToNewDatabase.CheckedChanged

        Try
            OptionChanged()
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "opt_Click", , , m_ILogError, ex)
        End Try

    End Sub

    Private Sub cmdBrowseDataSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseDataSource.Click

        Try
            ' For an existing database the user picks a file, starting in the folder given by the
            ' current data source text.
            If Me.optConnectToExistingDatabase.Checked Then

                Me.OpenFileDialogDataSource.InitialDirectory = Me.txtDataSource.Text
                If Me.OpenFileDialogDataSource.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.txtDataSource.Text = Me.OpenFileDialogDataSource.FileName
                End If

            Else

                ' For a new database the user picks a folder, and the file name is built from the
                ' environment name: folder "C:\Data" with name "Test" gives "C:\Data\Test.khd".
                If Me.FolderBrowserDialogNewDatabase.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim sPath As String = Me.FolderBrowserDialogNewDatabase.SelectedPath
                    If Not sPath.EndsWith("\") Then
                        sPath += "\"
                    End If
                    sPath += Me.txtEnvironmentName.Text + ".khd"
                    Me.txtDataSource.Text = sPath
                End If

            End If
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "cmdBrowseDataSource_Click", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The test uses a throwaway record, so the edited record is not touched; the password is
    ''' passed as typed, not encrypted as in cmdOK_Click.
    ''' </summary>
    Private Sub cmdTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestConnection.Click

        Try
            Dim environmentItem As New modEnvironment

            environmentItem.ConnectionString = Me.txtConnectionString.Text
            environmentItem.DBDataSource = Me.txtDataSource.Text
            environmentItem.DBInitialCatalog = Me.txtInitialCatalog.Text
            environmentItem.DBPassword = Me.txtDBPassword.Text
            environmentItem.DBUserID = Me.txtUserID.Text

            ' Only the data source is required here; the other fields are passed to the connection
            ' layer as they are, even when empty.
            If Me.txtDataSource.Text = "" Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PLEASE_INSERT_DATASOURCE), MsgBoxStyle.Information, "KnowHowDB")
                Me.txtDataSource.Focus()
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            If Me.optStandardDatabase.Checked Then

                ' As in cmdOK_Click, a missing target file is created from the model database, so
                ' running a test can leave a new file behind even if the dialog is then cancelled.
                If Me.optConnectToNewDatabase.Checked Then
                    If Not System.IO.File.Exists(Me.txtDataSource.Text) Then
                        System.IO.File.Copy(Me.m_sModelDatabasePath, Me.txtDataSource.Text)
                    End If
                End If

                Dim DBAccessImpl As KnowHowDB.DB.Access.clsDBAccessImpl = KnowHowDB.DB.Access.clsDBAccessImpl.GetInstance()
                Dim IDBAccess As KnowHowDB.DB.Access.IDBAccess = DBAccessImpl

                ' A False result from SetDBConnection stops the test with the failure message
                ' before any connection is attempted.
                If Not IDBAccess.SetDBConnection(environmentItem) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_CONNECT_DATABASE))
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                Dim bConnected As Boolean = False
                ' The outcome comes back through the ByRef bConnected flag; on success the
                ' connection is closed at once, because it serves only as a probe.
                DBAccessImpl.ConnectDatabase(bConnected, True)
                If bConnected Then

                    DBAccessImpl.CloseDatabaseConnection()

                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_CONNECT_DATABASE_SUCCESSFUL))
                    Me.Cursor = Cursors.Default

                Else

                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_CONNECT_DATABASE))
                    Me.Cursor = Cursors.Default

                End If

            Else

                ' The SQL branch follows the same sequence as the standard branch, without any
                ' file copy.
                Dim ClsSqlImpl As KnowHowDB.DB.Sql.clsDBSqlImpl = KnowHowDB.DB.Sql.clsDBSqlImpl.GetInstance()
                Dim IDBSql As KnowHowDB.DB.Sql.IDBSql = ClsSqlImpl

                'test if connection is possible
                If Not IDBSql.SetDBConnection(environmentItem) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_CONNECT_DATABASE))
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                Dim bConnected As Boolean = False
                ClsSqlImpl.ConnectDatabase(bConnected, True)
                If bConnected Then
                    ClsSqlImpl.CloseDatabaseConnection()
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_CONNECT_DATABASE_SUCCESSFUL))
                    Me.Cursor = Cursors.Default
                Else
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_COULD_NOT_CONNECT_DATABASE))
                    Me.Cursor = Cursors.Default
                End If

            End If
        Catch ex As Exception
            ' Resets the cursor here as well, since an exception can skip the resets in the
            ' branches above.
            Me.Cursor = Cursors.Default
            Call ErrorOccured(Me.Name, "cmdTestConnection_Click", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both branches enable the same controls and differ only in which "connect to" option starts
    ''' checked.
    ''' </summary>
    Private Sub FillItem()

        Try

            If Me.m_bNewEnvironment Then

                Me.txtEnvironmentName.Text = Me.m_EnvironmentItem.EnvironmentName
                Me.txtEnvironmentName.Enabled = True
                Me.optStandardDatabase.Enabled = True
                Me.optSqlDatabase.Enabled = True
                Me.optConnectToExistingDatabase.Checked = False
                Me.optConnectToNewDatabase.Checked = True

            Else

                Me.txtEnvironmentName.Text = Me.m_EnvironmentItem.EnvironmentName
                Me.txtEnvironmentName.Enabled = True
                Me.optStandardDatabase.Enabled = True
                Me.optSqlDatabase.Enabled = True
                Me.optConnectToExistingDatabase.Checked = True
                Me.optConnectToNewDatabase.Checked = False

            End If

            ' A DBType other than 0 or 1 leaves the type options, the data source and the field
            ' states as the designer set them.
            Select Case Me.m_EnvironmentItem.DBType
                Case 0
                    Me.optStandardDatabase.Checked = True
                    Me.optSqlDatabase.Checked = False
                    Me.cmdBrowseDataSource.Enabled = True
                    Me.txtInitialCatalog.Enabled = False
                    Me.txtUserID.Enabled = False
                    ' With no stored data source, a default path is built from the config folder
                    ' and the name, and "new database" is forced on even for an existing record:
                    ' folder "C:\Cfg" with name "Prod" gives "C:\Cfg\Prod.khd".
                    If Me.m_EnvironmentItem.DBDataSource = "" Then
                        Me.txtDataSource.Text = Me.m_sConfigPath
                        If Not Me.txtDataSource.Text.EndsWith("\") Then
                            Me.txtDataSource.Text += "\"
                        End If
                        Me.txtDataSource.Text += Me.txtEnvironmentName.Text + ".khd"
                        Me.optConnectToNewDatabase.Checked = True
                    Else
                        Me.txtDataSource.Text = Me.m_EnvironmentItem.DBDataSource
                    End If
                Case 1
                    Me.optStandardDatabase.Checked = False
                    Me.optSqlDatabase.Checked = True
                    Me.cmdBrowseDataSource.Enabled = False
                    Me.txtInitialCatalog.Enabled = True
                    Me.txtUserID.Enabled = True
                    Me.txtDataSource.Text = Me.m_EnvironmentItem.DBDataSource
            End Select

            ' An empty stored password is not decrypted. Both boxes always receive the same value,
            ' so OK's equality check passes when the user changes neither.
            If Me.m_EnvironmentItem.DBPassword <> "" Then
                Dim ICryptography As ch.daltador.utils.Cryptography.ICryptography = ch.daltador.utils.Cryptography.clsCryptographyInit.GetInstance
                Me.txtDBPassword.Text = ICryptography.DecryptString(Me.m_EnvironmentItem.DBPassword)
                Me.txtConfirmDBPassword.Text = Me.txtDBPassword.Text
            Else
                Me.txtDBPassword.Text = ""
                Me.txtConfirmDBPassword.Text = ""

            End If
            Me.txtInitialCatalog.Text = Me.m_EnvironmentItem.DBInitialCatalog
            Me.txtUserID.Text = Me.m_EnvironmentItem.DBUserID
            Me.txtConnectionString.Text = Me.m_EnvironmentItem.ConnectionString

        Catch ex As Exception
            Call ErrorOccured(Me.Name, "FillItem", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only while "new database" is checked and a data source exists: the folder is kept and the
    ''' file name follows the environment name. "C:\Cfg\Prod.khd" with name "Test" becomes
    ''' "C:\Cfg\Test.khd". During FillItem the data source is still empty when the name is first
    ''' set, so nothing happens.
    ''' </summary>
    Private Sub txtEnvironmentName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEnvironmentName.TextChanged

        Try
            If Me.txtDataSource.Text <> "" Then
                If Me.optConnectToNewDatabase.Checked Then
                    Dim sDataSource As String = System.IO.Path.GetDirectoryName(Me.txtDataSource.Text)
                    Dim sEnvironmentName As String = Me.txtEnvironmentName.Text + ".khd"
                    ' GetDirectoryName of a file at a drive root already ends with a backslash,
                    ' for example "C:\", so a separator is added only when it is missing.
                    If Not sDataSource.EndsWith("\") Then
                        sDataSource += "\"
                    End If
                    Me.txtDataSource.Text = sDataSource + sEnvironmentName
                End If
            End If
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "txtEnvironmentName_TextChanged", , , m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing until the form is loaded; afterwards it recomputes the enabled state and labels
    ''' from the current option buttons.
    ''' </summary>
    Private Sub OptionChanged()
        Try
            If Me.m_bFormLoaded Then
                If Me.optStandardDatabase.Checked Then


                    Me.cmdBrowseDataSource.Enabled = True
                    Me.txtInitialCatalog.Enabled = False
                    Me.txtUserID.Enabled = False
                    ' Switching to a standard database clears the SQL-only fields, so cmdOK_Click
                    ' then saves them as empty strings.
                    Me.txtUserID.Text = ""
                    Me.txtInitialCatalog.Text = ""

                    Me.gbxConnectTo.Enabled = True
                    Me.lblDBPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DBPassword_ACCESS)
                    Me.optConnectToNewDatabase.Enabled = True

                    ' A new standard database gets no password (cmdOK_Click stores an encrypted
                    ' empty string), so both password boxes are disabled.
                    If Me.optConnectToNewDatabase.Checked Then
                        Me.lblDataSource.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DATASOURCE_STANDARDDATABASE_NEW)
                        Me.txtDBPassword.Enabled = False
                        Me.txtConfirmDBPassword.Enabled = False
                    Else
                        Me.lblDataSource.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DATASOURCE_STANDARDDATABASE_EXISTING)
                        Me.txtDBPassword.Enabled = True
                        Me.txtConfirmDBPassword.Enabled = True
                    End If

                Else

                    Me.lblDBPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DBPassword_SQL)
                    Me.cmdBrowseDataSource.Enabled = False
                    Me.txtInitialCatalog.Enabled = True
                    Me.txtUserID.Enabled = True
                    Me.txtDBPassword.Enabled = True
                    Me.txtConfirmDBPassword.Enabled = True

                    ' SQL connections can only point at an existing database, so the "connect to"
                    ' group is disabled and "existing" is selected.
                    Me.gbxConnectTo.Enabled = False
                    Me.optConnectToNewDatabase.Enabled = False
                    If Not Me.optConnectToExistingDatabase.Checked Then
                        ' Setting Checked raises CheckedChanged, which re-enters this method
                        ' through opt_Click. The nested call sees SQL still selected and applies
                        ' the same state again.
                        Me.optConnectToExistingDatabase.Checked = True
                    End If
                    Me.lblDataSource.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DATASOURCE_SQL)

                End If
            End If
        Catch ex As Exception
            Call ErrorOccured(Me.Name, "OptionChanged", , , m_ILogError, ex)
        End Try
    End Sub

End Class
