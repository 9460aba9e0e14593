' Dialog for editing configuration folders and the database environments kept in configuration
' files. On load it builds a property grid holding the local config folder, and for two version
' types a server folder as well. It then fills a list of environments from the file for the active
' environment's side, applies language texts, and hides or disables buttons by version type and
' administrator rights. The add, edit and remove handlers change the environment list held by the
' config object, write it back to XML and refill the list from disk. Choosing a folder, or
' pressing OK, stores the new path and copies the key, language and environments files from the
' startup folder into the new folder when they are missing there; OK also writes the startup
' config and the active side's environments file before setting DialogResult.OK.
Imports System.IO
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB.DB.Common
Imports KnowHowDB.DB.Language
Imports KnowHowDB.DB.User
Imports KnowHowDB.DB.LanguageText
Imports KnowHowDB.DB.DBFunctions
Imports System.Windows.Forms

''' <summary>
''' Whether the active environment is local (EnvironmentActive.IsLocalEnvironment) decides which
''' list and which file the fill, add, remove and OK code works on.
''' </summary>
Public Class frmConfig

#Region " Variables "
    'incite Utility .dll
    Private m_IConfig As ch.daltador.utils.Xml.Config.IConfig
    ''' <summary>
    ''' Passed to clsLogError.ErrorOccured in every Catch block, together with the form name and a
    ''' label for the method.
    ''' </summary>
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    ''' <summary>
    ''' Supplies every caption and message, looked up by form name plus a numeric index.
    ''' </summary>
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

    'KnowHowDB .dll
    Private m_IDBSystem As KnowHowDB.DB.Common.IDBSystem

    'LanguageText constants
    Private Const i_frm_Title As Int16 = 0
    ''' <summary>
    ''' Each control's caption is fetched with Me.Name and the index declared here, so a caption
    ''' moves only if its index or the form's Name changes.
    ''' </summary>
    Private Const i_msg_CouldNotCopyFile As Int16 = 1
    Private Const i_lch_DATASOURCE As Int16 = 5
    Private Const i_lch_ENVIRONMENTID As Int16 = 6
    Private Const i_lch_ENVIRONMENTNAME As Int16 = 7
    Private Const i_cmd_ADDENVIRONMENT As Int16 = 8
    Private Const i_cmd_CANCEL As Int16 = 9
    Private Const i_cmd_OK As Int16 = 10
    Private Const i_cmd_EDITENVIRONMENT As Int16 = 11
    Private Const i_tab_DATABASECONNECTIONS As Int16 = 12
    Private Const i_cmd_REMOVEENVIRONMENT As Int16 = 13
    Private Const i_msg_PLEASE_SELECT_ENVIRONMENT As Int16 = 14
    Private Const i_cmd_BROWSECONFIGFILEPATH As Int16 = 15
    Private Const i_cmd_MOVECONFIGFILE As Int16 = 16
    Private Const i_cmd_BROWSELANGUAGEPATH As Int16 = 17
    Private Const i_cmd_MOVELANGUAGEFILE As Int16 = 18
    Private Const i_cmd_BROWSELICENSEFILEPATH As Int16 = 19
    Private Const i_cmd_MOVELICENSEFILE As Int16 = 20

    ''' <summary>
    ''' These three values are both the language text indices for the grid captions and the Ids
    ''' given to the grid items, so FindItem in cmdOK and the Id checks in the in-place button
    ''' handler use the same numbers.
    ''' </summary>
    Private Const PRY_CONFIG_PATHS_ID As Int16 = 50
    Private Const PRY_CONFIG_PATH_LOCAL_ID As Int16 = 51
    Private Const PRY_CONFIG_PATH_SERVER_ID As Int16 = 52
#End Region

#Region " New "
    ''' <summary>
    ''' Both arguments are kept as references for later use; IDBSystem is read only for the
    ''' logged-in user's administrator flag in EnvironmentChanged. The error log and language
    ''' objects come from their own GetInstance calls instead.
    ''' </summary>
    Public Sub New(ByRef IConfig As ch.daltador.utils.Xml.Config.IConfig, ByRef IDBSystem As KnowHowDB.DB.Common.IDBSystem)
        MyBase.new()

        Try
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.

            m_IConfig = IConfig

            'KnowHowDB .dll
            m_IDBSystem = IDBSystem

            'incite Utility .dll
            m_ILogError = clsLogError.GetInstance
            m_ILanguages = clsXmlLanguages.GetInstance

            'Set Icon
            If Not clsMain.ApplicationIcon Is Nothing Then
                ' The designer's icon stays when clsMain supplies none.
                Me.Icon = clsMain.ApplicationIcon
            End If
        Catch ex As Exception
            ' An exception here is logged and swallowed, so the form is still constructed.
            clsLogError.ErrorOccured(Me.Name, "Sub New", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " Loads "
    ''' <summary>
    ''' The grid is built first because cmdOK and the in-place button handler look items up in it.
    ''' The selection handler is attached only after the list is filled, and is then called once by
    ''' hand so the administrator rule applies to the initial, empty selection.
    ''' </summary>
    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '==> Properties
            Call CreatePropertyGrid()

            '==> Disable Buttons as default
            cmdRemoveEnvironment.Enabled = False
            ' Edit and Remove start disabled; only EnvironmentChanged turns them on, and only for
            ' an administrator with a selection.
            cmdEditEnvironment.Enabled = False

            '==> Listview
            Call FillListView()

            '==> LanguageText
            Call SetLanguageText()

            '==> Authorization
            Call SetAuthorization()

            '==> Adjust buttons on SelectedIndexChanged of lstEnvironemts
            AddHandler lstEnvironments.SelectedIndexChanged, AddressOf EnvironmentChanged

            '==> Apply the administrator rule to the buttons before any selection is made
            Call EnvironmentChanged(Me, EventArgs.Empty)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmConfig_Load", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " SetLanguageText "
    Private Sub SetLanguageText()
        Try
            ' A failure on any lookup jumps to the Catch, leaving the captions after it with their
            ' designer text.
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_Title)

            'lstEnvironments
            lchDataSource.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_DATASOURCE)
            lchEnvironmentID.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_ENVIRONMENTID)
            lchEnvironmentName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lch_ENVIRONMENTNAME)

            'Buttons
            cmdAddEnvironment.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ADDENVIRONMENT)
            cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            cmdEditEnvironment.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_EDITENVIRONMENT)
            cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)

            'TAB DATABASE
            TabDatabaseConnections.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_DATABASECONNECTIONS)
            ' The Remove button's caption is set under the same index group as the tab caption,
            ' not with the other buttons.
            cmdRemoveEnvironment.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_REMOVEENVIRONMENT)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " SetAuthorization "
    ' purpose : Dependent on the log ged in record, the program sets allowed access
    Private Sub SetAuthorization()
        Try
            ' Light, Standard and Demo hide Add and Remove completely; other version types leave
            ' them visible. EnvironmentChanged only toggles Enabled, so a hidden button stays
            ' hidden.
            Select Case clsMain.VType
                Case VersionType.Light, VersionType.Standard, VersionType.Demo
                    cmdAddEnvironment.Visible = False
                    cmdRemoveEnvironment.Visible = False
                Case Else

            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetAuthorization", "", True, m_ILogError, ex)
        End Try
    End Sub 'setauthorization()
#End Region

#Region " OK "
    ''' <summary>
    ''' Saves paths and environments and then closes with OK; DialogResult is set only if every step
    ''' before it succeeds.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim strPathLocal As String = ""
            Dim strPathServer As String = ""

            'Get config paths Local & Server
            Dim ChildItem As XtremePropertyGrid.PropertyGridItem
            ' CreatePropertyGrid always adds the local item, so its value is read without a
            ' Nothing check, unlike the server item further down.
            ChildItem = Me.PropertyGridConfig.FindItem(PRY_CONFIG_PATH_LOCAL_ID)
            strPathLocal = ChildItem.Value

            'LOCAL
            If (m_IConfig.GetConfigPathLocal() <> strPathLocal) Then
                'Set new ConfigPath.Local
                Call m_IConfig.SetConfigPathLocal(strPathLocal)

                'Copy clientkey.reg to local location
                If strPathLocal <> "" Then
                    ' Each file is copied from the startup folder only when it is missing at the
                    ' target and present at the source. Because of that check, the overwrite flag
                    ' never replaces a file that already exists.
                    If Not File.Exists(m_IConfig.GetKeyFilePathLocal()) And File.Exists(m_IConfig.GetKeyFilePathLocal(Application.StartupPath)) Then
                        File.Copy(m_IConfig.GetKeyFilePathLocal(Application.StartupPath), m_IConfig.GetKeyFilePathLocal(), True)
                    End If
                    If Not File.Exists(m_IConfig.GetLanguageFilePathLocal()) And File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                        File.Copy(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath), m_IConfig.GetLanguageFilePathLocal(), True)
                    End If
                    ' The environments template in the startup folder is located by its own
                    ' getter, not by the local-path getter used for the key and language files.
                    If Not File.Exists(m_IConfig.GetEnvironmentsFilePathLocal()) And File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(Application.StartupPath)) Then
                        File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(Application.StartupPath), m_IConfig.GetEnvironmentsFilePathLocal(), True)
                    End If
                End If
            End If

            'SERVER
            ChildItem = Me.PropertyGridConfig.FindItem(PRY_CONFIG_PATH_SERVER_ID)

            ' The server item exists only for the two version types handled in CreatePropertyGrid.
            ' Otherwise strPathServer stays empty and an empty server path is written.
            If Not ChildItem Is Nothing Then
                strPathServer = ChildItem.Value

                If (m_IConfig.GetConfigPathServer() <> strPathServer) Then
                    'Set new ConfigPath.Server
                    Call m_IConfig.SetConfigPathServer(strPathServer)

                    'Copy clientkey.reg to server location
                    If strPathServer <> "" Then
                        ' The key and language files for the server folder are copied from the
                        ' same startup-folder sources as the local ones; only the environments
                        ' file has a server-specific source getter.
                        If Not File.Exists(m_IConfig.GetKeyFilePathServer()) And File.Exists(m_IConfig.GetKeyFilePathLocal(Application.StartupPath)) Then
                            File.Copy(m_IConfig.GetKeyFilePathLocal(Application.StartupPath), m_IConfig.GetKeyFilePathServer, True)
                        End If
                        If Not File.Exists(m_IConfig.GetLanguageFilePathServer()) And File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                            File.Copy(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath), m_IConfig.GetLanguageFilePathServer, True)
                        End If
                        If Not File.Exists(m_IConfig.GetEnvironmentsFilePathServer()) And File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsServer(Application.StartupPath)) Then
                            File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsServer(Application.StartupPath), m_IConfig.GetEnvironmentsFilePathServer, True)
                        End If

                    End If
                End If
            End If

            'Write new config paths Local & Server
            Call m_IConfig.WriteStartUpConfigToXml("-", strPathLocal, strPathServer, "-", "-", "-", "-", "-", "-")

            ' The startup config has just been written with only the two path arguments filled and
            ' "-" in every other position. Now the active side's in-memory environment list is
            ' saved to the file its getter currently returns, so a newly chosen folder also
            ' receives the current list.
            If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then
                Call m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)
            Else
                Call m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)
            End If

            'DialogResult
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            ' On an exception DialogResult is left unset by this handler.
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)

        End Try
    End Sub
#End Region

#Region " Add Environment "
    ''' <summary>
    ''' Creates an environment with a fresh ID and a default name, lets frmConfigEdit fill it, and
    ''' stores it only when that dialog returns OK.
    ''' </summary>
    Private Sub cmdAddEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEnvironment.Click
        Try
            Dim Environment As New modEnvironment
            ' A GUID string is 36 characters in 8-4-4-4-12 groups; removing the four hyphens
            ' leaves 32 hexadecimal characters as the ID.
            Environment.EnvironmentID = System.Guid.NewGuid.ToString.Replace("-", "")
            Environment.EnvironmentName = "New Environment"
            Dim strPath As String = ""

            ' The edit form gets the config folder of the active side.
            If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then
                strPath = m_IConfig.GetConfigPathLocal()
            Else
                strPath = m_IConfig.GetConfigPathServer()
            End If

            ' The same modEnvironment object is handed to frmConfigEdit and read back afterwards,
            ' so the values added are whatever that form left in it. The second argument is True
            ' here and False in the edit handler.
            Dim frmConfigEdit As New frmConfigEdit(Environment, True, m_IConfig.GetStandardModelDatabasePath, strPath)
            frmConfigEdit.ShowDialog()

            If frmConfigEdit.DialogResult = DialogResult.OK Then

                'Local Environments
                If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then
                    Call m_IConfig.AddEnvironmentLocal(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                    ' The file is rewritten right after the add, so the new entry is on disk
                    ' before FillListView rereads it.
                    Call m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)
                Else
                    Call m_IConfig.AddEnvironmentServer(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                    Call m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)
                End If

                'Listview update
                Call FillListView()
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdAddEnvironment_Click", "", True, m_ILogError, ex)
        End Try
        
    End Sub
#End Region

#Region " Edit Environment "
    ''' <summary>
    ''' Builds a modEnvironment copy of the selected entry, lets frmConfigEdit change it, then
    ''' stores it back under the same ID and rewrites the active side's file.
    ''' </summary>
    Private Sub cmdEditDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditEnvironment.Click
        Try
            ' Exactly one selected item is required; no selection or several selected items show
            ' the select-environment message instead.
            If lstEnvironments.SelectedItems.Count = 1 Then

                'Transfer data
                Dim Environment As New modEnvironment
                ' Column 0 holds the ID because FillListView puts EnvironmentID in the item text.
                Environment.EnvironmentID = lstEnvironments.SelectedItems(0).SubItems(0).Text

                If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then
                    ' Every field is copied from the entry whose ID matches. If no entry matches,
                    ' only the ID is set and the other fields keep what a new modEnvironment
                    ' holds.
                    For Each localEnvironment As modEnvironment In Me.m_IConfig.EnvironmentsLocal
                        If localEnvironment.EnvironmentID = Environment.EnvironmentID Then
                            Environment.EnvironmentName = localEnvironment.EnvironmentName
                            Environment.DBType = localEnvironment.DBType
                            Environment.DBDataSource = localEnvironment.DBDataSource
                            Environment.DBPassword = localEnvironment.DBPassword
                            Environment.DBUserID = localEnvironment.DBUserID
                            Environment.DBInitialCatalog = localEnvironment.DBInitialCatalog
                            Environment.ConnectionString = localEnvironment.ConnectionString
                            Environment.IsLocalEnvironment = True
                        End If
                    Next
                Else
                    For Each ServerEnvironment As modEnvironment In Me.m_IConfig.EnvironmentsServer
                        If ServerEnvironment.EnvironmentID = Environment.EnvironmentID Then
                            Environment.EnvironmentName = ServerEnvironment.EnvironmentName
                            Environment.DBType = ServerEnvironment.DBType
                            Environment.DBDataSource = ServerEnvironment.DBDataSource
                            Environment.DBPassword = ServerEnvironment.DBPassword
                            Environment.DBUserID = ServerEnvironment.DBUserID
                            Environment.DBInitialCatalog = ServerEnvironment.DBInitialCatalog
                            Environment.ConnectionString = ServerEnvironment.ConnectionString
                            Environment.IsLocalEnvironment = False
                        End If
                    Next
                End If

                'Call FrmConfig_Edit
                Dim strPath As String = ""

                ' The folder comes from the flag copied from the matched entry, while the save
                ' below follows the active environment instead.
                If Environment.IsLocalEnvironment Then
                    strPath = m_IConfig.GetConfigPathLocal()
                Else
                    strPath = m_IConfig.GetConfigPathServer()
                End If

                Dim frmConfigEdit As New frmConfigEdit(Environment, False, m_IConfig.GetStandardModelDatabasePath, strPath)
                frmConfigEdit.ShowDialog()

                ' The fields are stored back under the same ID once the dialog has closed, and the
                ' active side's file is rewritten.
                If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then

                    Call m_IConfig.EditEnvironmentLocal(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                    Call m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)

                Else

                    Call m_IConfig.EditEnvironmentServer(Environment.EnvironmentID, Environment.EnvironmentName, Environment.DBType, Environment.DBDataSource, Environment.DBPassword, Environment.DBUserID, Environment.DBInitialCatalog, Environment.ConnectionString)
                    Call m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)

                End If


                ' The refill rereads the file, so the list shows what was just saved.
                Call FillListView()
            Else

                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PLEASE_SELECT_ENVIRONMENT), MsgBoxStyle.Information + MsgBoxStyle.OkOnly)

            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdEditDB_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " Remove Environment "
    Private Sub cmdRemoveDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveEnvironment.Click
        Try
            ' An empty selection does nothing.
            If Me.lstEnvironments.SelectedItems.Count > 0 Then

                Dim lvi As ListViewItem
                ' Each selected item is removed by the ID in column 0 and the file is rewritten
                ' after each one, so removals made before a failure are already saved.
                For Each lvi In lstEnvironments.SelectedItems

                    If m_IConfig.EnvironmentActive.IsLocalEnvironment Then
                        ' Column 1 holds the name. A local entry named exactly "(local)" is not
                        ' removed, although the file is still rewritten.
                        If lvi.SubItems(1).Text <> "(local)" Then
                            Call m_IConfig.RemoveEnvironmentLocal(lvi.SubItems(0).Text)
                        End If
                        Call m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal)
                    Else
                        ' The server side has no such exception; every selected entry is removed.
                        Call m_IConfig.RemoveEnvironmentServer(lvi.SubItems(0).Text)
                        Call m_IConfig.WriteEnvironmentServerToXml(m_IConfig.GetEnvironmentsFilePathServer)
                    End If
                Next lvi

                'update listview
                Call FillListView()

            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdRemoveDB_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " Cancel "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Closes the dialog with Cancel. Anything the in-place button handler already set in
            ' m_IConfig stays set, but the startup config file is written only by OK.
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " EnvironmentChanged "
    ''' <summary>
    ''' Sets the Enabled state of the three environment buttons from the logged-in user's
    ''' administrator flag and the current selection and item count.
    ''' </summary>
    Private Sub EnvironmentChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If (m_IDBSystem.LogedInUser.IsSystemAdministrator) Then
                If Me.lstEnvironments.SelectedItems.Count > 0 Then
                    cmdEditEnvironment.Enabled = True
                    cmdRemoveEnvironment.Enabled = True
                Else
                    cmdEditEnvironment.Enabled = False
                    cmdRemoveEnvironment.Enabled = False
                End If

                'Disable remove button if only one environment is left
                If Me.lstEnvironments.Items.Count = 1 Then
                    cmdRemoveEnvironment.Enabled = False
                End If
            Else
                ' Add is disabled for a non-administrator as well, and nothing in this form
                ' enables it again.
                cmdAddEnvironment.Enabled = False
                cmdEditEnvironment.Enabled = False
                cmdRemoveEnvironment.Enabled = False
            End If
            
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "EnvironmentChanged", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " PropertyGridConfig_InplaceButtonDown "
    ''' <summary>
    ''' Handles the in-place button of either path item: it lets the user pick a folder and applies
    ''' the change at once, before OK is pressed.
    ''' </summary>
    Private Sub PropertyGridConfig_InplaceButtonDown(ByVal sender As Object, ByVal e As AxXtremePropertyGrid._DPropertyGridEvents_InplaceButtonDownEvent) Handles PropertyGridConfig.InplaceButtonDown
        Try
            Dim strPath As String

            ' The Id is compared with the constant CreatePropertyGrid assigned, which tells the
            ' local and server items apart.
            If e.button.Item.Id = PRY_CONFIG_PATH_LOCAL_ID Then
                ' The folder dialog opens at the item's current value.
                Me.FolderBrowserDialogConfig.SelectedPath = e.button.Item.Value.ToString

                If Me.FolderBrowserDialogConfig.ShowDialog() = DialogResult.OK Then
                    ' The grid item keeps the folder exactly as picked, and only strPath gets a
                    ' trailing backslash. For example, C:\Data becomes C:\Data\, while C:\ and an
                    ' empty path are left as they are.
                    e.button.Item.Value = Me.FolderBrowserDialogConfig.SelectedPath
                    strPath = Me.FolderBrowserDialogConfig.SelectedPath
                    If Not strPath.EndsWith("\") And strPath <> "" Then
                        strPath &= "\"
                    End If


                    ' Storing the path, copying missing files and refilling the list happen here,
                    ' so the config object already holds the new folder when the dialog closes,
                    ' whichever button closes it.
                    If m_IConfig.GetConfigPathLocal() <> strPath Then
                        'Set new configPath.Local
                        Call m_IConfig.SetConfigPathLocal(strPath)

                        'Copy clientkey.reg to local location
                        If strPath <> "" Then
                            If Not File.Exists(m_IConfig.GetKeyFilePathLocal()) And File.Exists(m_IConfig.GetKeyFilePathLocal(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetKeyFilePathLocal(Application.StartupPath), m_IConfig.GetKeyFilePathLocal(), True)
                            End If
                            If Not File.Exists(m_IConfig.GetLanguageFilePathLocal()) And File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath), m_IConfig.GetLanguageFilePathLocal(), True)
                            End If
                            If Not File.Exists(m_IConfig.GetEnvironmentsFilePathLocal()) And File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(Application.StartupPath), m_IConfig.GetEnvironmentsFilePathLocal(), True)
                            End If
                        End If

                        'Fill listview
                        Call FillListView()
                    End If
                End If
            End If

            ' The server item follows the same steps as the local one, using the server setters
            ' and server targets.
            If e.button.Item.Id = PRY_CONFIG_PATH_SERVER_ID Then
                Me.FolderBrowserDialogConfig.SelectedPath = e.button.Item.Value.ToString

                If Me.FolderBrowserDialogConfig.ShowDialog() = DialogResult.OK Then
                    e.button.Item.Value = Me.FolderBrowserDialogConfig.SelectedPath
                    strPath = Me.FolderBrowserDialogConfig.SelectedPath
                    If Not strPath.EndsWith("\") And strPath <> "" Then
                        strPath &= "\"
                    End If


                    If m_IConfig.GetConfigPathServer() <> strPath Then
                        'Set new configPath.Server
                        Call m_IConfig.SetConfigPathServer(strPath)

                        'Copy clientkey.reg to server location
                        If strPath <> "" Then
                            If Not File.Exists(m_IConfig.GetKeyFilePathServer()) And File.Exists(m_IConfig.GetKeyFilePathLocal(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetKeyFilePathLocal(Application.StartupPath), m_IConfig.GetKeyFilePathServer, True)
                            End If
                            If Not File.Exists(m_IConfig.GetLanguageFilePathServer()) And File.Exists(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetLanguageFilePathLocal(Application.StartupPath), m_IConfig.GetLanguageFilePathServer, True)
                            End If
                            If Not File.Exists(m_IConfig.GetEnvironmentsFilePathServer()) And File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsServer(Application.StartupPath)) Then
                                File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsServer(Application.StartupPath), m_IConfig.GetEnvironmentsFilePathServer, True)
                            End If
                        End If

                        'Fill listview
                        Call FillListView()
                    End If

                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "PropertyGridConfig_InplaceButtonDown", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " FillListView "
    ''' <summary>
    ''' Rebuilds the list from disk for the active side; the edit and remove handlers rely on its
    ''' column order.
    ''' </summary>
    Private Sub FillListView()
        Try
            ' Clearing first keeps repeated calls from adding duplicate rows.
            lstEnvironments.Items.Clear()

            If m_IConfig.EnvironmentActive.IsLocalEnvironment = True Then
                'LOCAL
                Call m_IConfig.ReadEnvironmentsLocal(m_IConfig.GetEnvironmentsFilePathLocal)

                'Fill listview
                Dim Environment As modEnvironment
                For Each Environment In m_IConfig.EnvironmentsLocal
                    Dim lvi As New ListViewItem
                    ' The columns are ID (item text), name and data source; the edit and remove
                    ' handlers index subitems 0 and 1 by this order.
                    lvi.Text = Environment.EnvironmentID
                    lvi.SubItems.Add(Environment.EnvironmentName)
                    lvi.SubItems.Add(Environment.DBDataSource)
                    lstEnvironments.Items.Add(lvi)
                Next
            Else
                'SERVER

                Call m_IConfig.ReadEnvironmentsServer(m_IConfig.GetEnvironmentsFilePathServer)

                'Fill listview
                Dim Environment As modEnvironment
                ' Same columns for the server list.
                For Each Environment In m_IConfig.EnvironmentsServer
                    Dim lvi As New ListViewItem
                    lvi.Text = Environment.EnvironmentID
                    lvi.SubItems.Add(Environment.EnvironmentName)
                    lvi.SubItems.Add(Environment.DBDataSource)
                    lstEnvironments.Items.Add(lvi)
                Next
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillListView", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region " CreatePropertyGrid "
    ''' <summary>
    ''' Builds the path category with a local path item and, for two version types only, a server
    ''' path item; each item's Id is the constant that cmdOK and the in-place button handler look
    ''' for.
    ''' </summary>
    Private Sub CreatePropertyGrid()
        Try
            ' create property-grid
            'PropertyGridConfig

            Dim catItem As XtremePropertyGrid.PropertyGridItem
            ' The category's caption and its Id both use PRY_CONFIG_PATHS_ID.
            catItem = PropertyGridConfig.AddCategory(m_ILanguages.GetLanguageText(Me.Name, PRY_CONFIG_PATHS_ID))
            catItem.Id = PRY_CONFIG_PATHS_ID
            catItem.Expanded = True

            Dim ChildItem As XtremePropertyGrid.PropertyGridItem
            ' The item starts with the current local config path as its value; cmdOK later reads
            ' that value back.
            ChildItem = catItem.AddChildItem(XtremePropertyGrid.PropertyItemType.xtpItemTypeText, m_ILanguages.GetLanguageText(Me.Name, PRY_CONFIG_PATH_LOCAL_ID), m_IConfig.GetConfigPathLocal)
            ChildItem.Id = PRY_CONFIG_PATH_LOCAL_ID
            ' The edit flag lets the path be typed, and the expand-button flag gives the in-place
            ' button that raises InplaceButtonDown.
            ChildItem.Flags = XtremePropertyGrid.PropertyItemFlags.xtpFlagHasEdit Or XtremePropertyGrid.PropertyItemFlags.xtpFlagHasExpandButton

            ' Only these two version types get a server path item; for the others cmdOK checks for
            ' Nothing when it looks the item up.
            Select Case clsMain.VType
                Case VersionType.CCMS, VersionType.Concierge
                    'Show path for server
                    Dim ChildItem2 As XtremePropertyGrid.PropertyGridItem
                    ChildItem2 = catItem.AddChildItem(XtremePropertyGrid.PropertyItemType.xtpItemTypeText, m_ILanguages.GetLanguageText(Me.Name, PRY_CONFIG_PATH_SERVER_ID), m_IConfig.GetConfigPathServer)
                    ChildItem2.Id = PRY_CONFIG_PATH_SERVER_ID
                    ChildItem2.Flags = XtremePropertyGrid.PropertyItemFlags.xtpFlagHasEdit Or XtremePropertyGrid.PropertyItemFlags.xtpFlagHasExpandButton
                Case Else
                    'Do not show path for server
            End Select
        Catch ex As Exception
            ' If this fails, the grid may lack items that cmdOK reads later.
            clsLogError.ErrorOccured(Me.Name, "CreatePropertyGrid", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

End Class
