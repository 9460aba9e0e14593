Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.View.Controls

Namespace View.Forms
''' <summary>
''' Installations-Assistent: Dient der geführten Installation
''' </summary>
Public Class frmInstallWizardFrame

#Region "Properties"
    ''' <summary>
    ''' Instanz des Log-Fehler-Objekts
    ''' </summary>
    Private m_ILogError As ILogError
    ''' <summary>
    ''' Instanz des Sprach-Objekts
    ''' </summary>
    Private m_ILanguages As ILanguages
    ''' <summary>
    ''' The program's configuration (StartUpConfig.xml, environments), written by Finish
    ''' </summary>
    Private m_IConfig As ch.daltador.utils.Xml.Config.IConfig

    ' Alle Controls, die bei der Installation angezeigt werden
    Private WithEvents m_ILanguageSelection As ILanguageSelection
    Private WithEvents m_IInstallationType As IInstallationType
    Private WithEvents m_IVersionType As IVersionType
    Private WithEvents m_IConfigPath As IConfigPath
    Private WithEvents m_ILanguagePath As ILanguagePath
    Private WithEvents m_IDBType As IDBType
    Private WithEvents m_IDBConfigurationAccess As IDBConfigurationAccess

    ''' <summary>
    ''' Sammlung aller Controls, wobei als Key die Navigations-ID verwendet wird
    ''' </summary>
    Private m_ControlList As Generic.Dictionary(Of Integer, Windows.Forms.Control)
    ''' <summary>
    ''' ID des aktiven Controls 
    ''' </summary>
    Private m_iActiveControl As Integer
    ''' <summary>
    ''' ID des nächsten Controls
    ''' </summary>
    Private m_iNextControl As Integer

    ''' <summary>
    ''' Maps a page ID to the ID of the page it was entered from with Next. Back reads it, so the
    ''' route actually taken is retraced. With MULTI_USER, CONFIG_PATH maps to VERSION_TYPE, and
    ''' Back skips INSTALLATION_TYPE.
    ''' </summary>
    Private m_hashPreviousControl As Hashtable

#End Region

#Region "Constants"
    ''' <summary>
    ''' ID des Objekts: Frame-Formular
    ''' </summary>
    Private Const i_frmINSTALLATIONWIZARDFRAME_ID As Short = 0
    ''' <summary>
    ''' ID des Objekts: cmdBack
    ''' </summary>
    Private Const i_cmdBACK_ID As Short = 1
    ''' <summary>
    ''' ID des Objekts: cmdNext
    ''' </summary>
    Private Const i_cmdNEXT_ID As Short = 2
    ''' <summary>
    ''' ID des Objekts: cmdFinish
    ''' </summary>
    Private Const i_cmdFINISH_ID As Short = 3
    ''' <summary>
    ''' ID des Objekts: cmdCancel
    ''' </summary>
    Private Const i_cmdCANCEL_ID As Short = 4
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Aufzählung, die als IDs den versch. Controls dienen. Gleichzeitig ist die Reihenfolge der Elemente 
    ''' im Enum die Reihenfolge der Controls bei der Navigation
    ''' </summary>
    Private Enum InstallControls
        ''' <summary>
        ''' These values serve both as page IDs and as dictionary keys. NO_CONTROL and LAST_CONTROL
        ''' have no page, and no branch sets LAST_CONTROL as a target.
        ''' </summary>
        NO_CONTROL = 0
        LANGUAGE_SELECTION = 1
        VERSION_TYPE = 2
        INSTALLATION_TYPE = 3
        CONFIG_PATH = 4
        LANGUAGE_PATH = 5
        DB_TYPE = 6
        DB_CONFIGURATION_ACCESS = 7
        LAST_CONTROL = 8
    End Enum

    ''' <summary>
    ''' Aufzählung, welche die versch. Navigations-Buttons festlegt
    ''' </summary>
    Private Enum NavigateButton
        ''' <summary>
        ''' NOBUTTON must stay 0, because NavigateInstallation treats any value above 0 as a button
        ''' press that moves between pages.
        ''' </summary>
        NOBUTTON = 0
        NEXTBUTTON = 1
        PREVIOUSBUTTON = 2
        FINISHBUTTON = 3
        CANCELBUTTON = 4
    End Enum
#End Region

#Region "Methods"


    ''' <summary>
    ''' Konstruktor: Initialisiert die Objekte und das Formular
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        m_IConfig = ch.daltador.utils.Xml.Config.clsConfig.GetInstance
        ' The form keeps its default icon when no application icon is set.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' The history starts empty, and only Next adds entries.
        m_hashPreviousControl = New Hashtable

    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn das Formular geladen wird
    ''' </summary>
    Private Sub frmInstallWizardFrame_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Interface-Instanzen der versch. Controls erzeugen
            m_ILanguageSelection = ctrlLanguageSelection.GetInstance
            ' Assigning to the WithEvents fields connects the Handles clauses. ValuesUpdated and
            ' SetLanguageTextByEvent only receive events from the objects set here.
            m_IVersionType = ctrlVersionType.GetInstance
            m_IInstallationType = ctrlInstallationType.GetInstance
            m_IConfigPath = ctrlConfigPath.GetInstance
            m_ILanguagePath = ctrlLanguagePath.GetInstance
            m_IDBType = ctrlDBType.GetInstance
            m_IDBConfigurationAccess = ctrlDBConfigurationAccess.GetInstance

            ' Controls nach dem festgelegten Navigationstyp zufügen
            m_ControlList = New Generic.Dictionary(Of Integer, Windows.Forms.Control)
            ' The keys must equal the InstallControls values, because NavigateInstallation indexes
            ' this dictionary with them and with the IDs held in m_iNextControl.
            m_ControlList.Add(1, m_ILanguageSelection)
            m_ControlList.Add(2, m_IVersionType)
            m_ControlList.Add(3, m_IInstallationType)
            m_ControlList.Add(4, m_IConfigPath)
            m_ControlList.Add(5, m_ILanguagePath)
            m_ControlList.Add(6, m_IDBType)
            m_ControlList.Add(7, m_IDBConfigurationAccess)

            ' zuerst einmal sind alle Controls nicht sichtbar
            m_ControlList(1).Hide()
            ' All pages start hidden, so only the one chosen by NavigateInstallation is visible
            ' inside pnlControls.
            m_ControlList(2).Hide()
            m_ControlList(3).Hide()
            m_ControlList(4).Hide()
            m_ControlList(5).Hide()
            m_ControlList(6).Hide()
            m_ControlList(7).Hide()

            ' Control der Fläche hinzufügen
            Me.pnlControls.Controls.Add(m_ControlList(1))
            Me.pnlControls.Controls.Add(m_ControlList(2))
            Me.pnlControls.Controls.Add(m_ControlList(3))
            Me.pnlControls.Controls.Add(m_ControlList(4))
            Me.pnlControls.Controls.Add(m_ControlList(5))
            Me.pnlControls.Controls.Add(m_ControlList(6))
            Me.pnlControls.Controls.Add(m_ControlList(7))

            ' Als Erstes soll das Sprach-Selection angezeigt werden
            m_iActiveControl = 0
            ' Starting from NO_CONTROL with Next shows the language page and sets the forward
            ' flag, which disables Back on the first page.
            m_iNextControl = 1  ' nächstes Control ist das Sprach-Selection-Control
            NavigateInstallation(NavigateButton.NEXTBUTTON)

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "frmInstallWizardFrame_Load", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn das Formular sichtbar ist.
    ''' </summary>
    Private Sub frmInstallWizardFrame_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

        ' VisibleChanged fires on hiding as well as on showing, so the texts are reloaded each
        ' time.
        Try

            ' Texte der Controls setzen
            Call SetLanguageText()

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "frmInstallWizardFrame_VisibleChanged", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Setzt die Texte der Controls 
    ''' </summary>
    Private Sub SetLanguageText()

        Try

            ' Texte der Controls setzen
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frmINSTALLATIONWIZARDFRAME_ID)
            ' Texts are looked up by form name with the IDs 0 to 4 from the Constants region. The
            ' form title uses ID 0.
            Me.cmdBack.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmdBACK_ID)
            Me.cmdNext.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmdNEXT_ID)
            Me.cmdFinish.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmdFINISH_ID)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmdCANCEL_ID)

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Wird bei Änderung der Sprache aufgerufen
    ''' </summary>
    Private Sub SetLanguageTextByEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_ILanguageSelection.ev_ValuesUpdated

        ' The language page's update event is also handled by ValuesUpdated, so a language change
        ' both reloads the texts and recomputes the buttons.
        Try

            ' Texte der Controls setzen
            Call SetLanguageText()

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "SetLanguageTextByEvent", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn sich ein Wert in einem der Installations-Controls geändert hat
    ''' </summary>
    Private Sub ValuesUpdated(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles m_ILanguageSelection.ev_ValuesUpdated, m_IVersionType.ev_ValuesUpdated, _
        m_IInstallationType.ev_ValuesUpdated, m_IConfigPath.ev_ValuesUpdated, _
        m_ILanguagePath.ev_ValuesUpdated, _
        m_IDBConfigurationAccess.ev_ValuesUpdated

        ' Called without a button, so only the button states are recomputed. No page is hidden or
        ' shown and no history is written.
        Try

            ' Replanung der Navigation
            Call NavigateInstallation()

        Catch ex As Exception

            ' Errors here are logged under the name VersionTypeChangedByEvent.
            Call clsLogError.ErrorOccured(Me.Name, "VersionTypeChangedByEvent", , True, m_ILogError, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Zeigt das nächste Control an
    ''' </summary>
    Private Sub NavigateInstallation(Optional ByVal iNavigateButton As Integer = NavigateButton.NOBUTTON)

        Try

            ' Geht die Navigation nach VOR ?
            Dim bNavigateForth As Boolean = False
            ' bNavigateForth disables Back and bNavigateBack disables Next. When neither is set,
            ' both buttons are enabled.
            Dim bNavigateBack As Boolean = False

            ' IDs (Konstanten) in Variable uebertragen
            Dim ActiveControl As Integer = m_iActiveControl

            ' Alle Controls nach ID durchgehen
            Select Case ActiveControl

                    ' NO_CONTROL
                Case InstallControls.NO_CONTROL

                    ' Vorwärts navigieren
                    bNavigateForth = True

                    Select Case iNavigateButton

                            ' Bei Navi durch Formular, nur aktualisieren der Buttons wie auch beim Starten
                        Case NavigateButton.NOBUTTON

                            ' nächstes Element ist die erste Version
                            m_iNextControl = InstallControls.LANGUAGE_SELECTION

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' nächstes Element ist die erste Version
                            m_iNextControl = InstallControls.LANGUAGE_SELECTION

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                    End Select

                    ' Selektion der Sprache
                Case InstallControls.LANGUAGE_SELECTION

                    ' Only the refresh without a button sets the forward flag here, so Back is
                    ' disabled on the first page after a value change. Next and Back from this
                    ' page leave both flags False.
                    Select Case iNavigateButton

                            ' Bei Navi durch Formular, nur aktualisieren der Buttons wie auch beim Starten
                        Case NavigateButton.NOBUTTON

                            ' Vorwärts navigieren
                            bNavigateForth = True

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' nächstes Element ist die Versionstyp-Auswahl
                            m_iNextControl = InstallControls.VERSION_TYPE

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            ' kein vorheriges Control: Sprach-Auswahl bleibt angezeigt
                            m_iNextControl = InstallControls.LANGUAGE_SELECTION

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                    ' Versionstyp-Auswahl
                Case InstallControls.VERSION_TYPE

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' A version type other than these two sets no target, so Next shows
                            ' this page again.
                            Select Case m_IVersionType.VersionType

                                    ' Einzelanwender
                                Case ctrlVersionType.VersionType.SINGLE_USER

                                    ' nächstes Element ist die Installationstyp-Auswahl
                                    m_iNextControl = InstallControls.INSTALLATION_TYPE

                                    ' Multi-Anwender (client/server)
                                Case ctrlVersionType.VersionType.MULTI_USER

                                    ' nächstes Element ist die Konfigurations-Pfad-Auswahl
                                    m_iNextControl = InstallControls.CONFIG_PATH


                            End Select

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            ' Back returns to the page recorded when this page was entered with
                            ' Next. The stored Object is converted to Integer implicitly.
                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.INSTALLATION_TYPE

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' nächstes Element ist die Konfigurations-Pfad-Auswahl
                            m_iNextControl = InstallControls.CONFIG_PATH

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.CONFIG_PATH

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' Any value other than UPDATE_INSTALL, including one not listed, leads
                            ' to LANGUAGE_PATH.
                            Select Case m_IInstallationType.InstallationType

                                Case ctrlInstallationType.InstallationType.NEW_INSTALL

                                    ' nächstes Element ist die Sprach-Pfad-Auswahl
                                    m_iNextControl = InstallControls.LANGUAGE_PATH

                                Case ctrlInstallationType.InstallationType.UPDATE_INSTALL

                                    ' An update install ends the route here. The next ID stays on
                                    ' this page, so Next shows it again and is then disabled.
                                    bNavigateBack = True

                                Case Else

                                    m_iNextControl = InstallControls.LANGUAGE_PATH

                            End Select

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.LANGUAGE_PATH

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            Select Case m_IVersionType.VersionType

                                Case ctrlVersionType.VersionType.SINGLE_USER

                                    ' For a single user install that is not NEW_INSTALL, no target
                                    ' is set. Next then shows this page again and both buttons
                                    ' stay enabled.
                                    Select Case m_IInstallationType.InstallationType

                                        Case ctrlInstallationType.InstallationType.NEW_INSTALL

                                            m_iNextControl = InstallControls.DB_TYPE

                                        Case ctrlInstallationType.InstallationType.UPDATE_INSTALL

                                    End Select

                                Case ctrlVersionType.VersionType.MULTI_USER

                                    m_iNextControl = InstallControls.DB_TYPE

                            End Select

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.DB_TYPE

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            m_iNextControl = InstallControls.DB_CONFIGURATION_ACCESS

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.DB_CONFIGURATION_ACCESS

                    Select Case iNavigateButton

                            ' Eine Vor-Navigation
                        Case NavigateButton.NEXTBUTTON

                            ' Last page: the next ID stays on this page and Next is disabled.
                            bNavigateBack = True

                            ' Eine Rückwärts-Navigation
                        Case NavigateButton.PREVIOUSBUTTON

                            m_iNextControl = m_hashPreviousControl.Item(m_iActiveControl)

                        Case NavigateButton.FINISHBUTTON

                        Case NavigateButton.CANCELBUTTON

                    End Select

                Case InstallControls.LAST_CONTROL

            End Select

            ' Prüfen, ob Buttons enabled sein sollen
            Select Case bNavigateForth ^ 2 * 10 + bNavigateBack ^ 2
                    ' NEITHER NOR
                Case 0
                    ' The selector above is 10 times the forward flag plus the back flag. A True
                    ' Boolean is -1 in Visual Basic and squaring gives 1, so 0 means neither, 1
                    ' back only, 10 forward only and 11 both. Case 11 changes nothing, so both
                    ' buttons keep their previous state.
                    Me.cmdBack.Enabled = True
                    Me.cmdNext.Enabled = True
                    ' rückwärts navigieren
                Case 1
                    Me.cmdNext.Enabled = False
                    Me.cmdBack.Enabled = True
                    ' vorwärts navigieren
                Case 10
                    Me.cmdNext.Enabled = True
                    Me.cmdBack.Enabled = False
                    ' vorwärts und rückwärts navigieren
                Case 11

            End Select

            ' Nur bei Button looken
            If iNavigateButton > 0 Then

                ' Aktuelles Control verstecken
                If m_iActiveControl <> InstallControls.NO_CONTROL Then m_ControlList(m_iActiveControl).Hide()

                ' Navigate Back => Previous per Hashtable verwalten
                If iNavigateButton = NavigateButton.NEXTBUTTON Then

                    ' When the current page set no new target, the next ID still equals the active
                    ' one, because it was copied over after the last move. No history entry is
                    ' written then, and the same page is hidden and shown again.
                    If Not m_iActiveControl = m_iNextControl Then

                        ' Zum Hashtable hinzufügen
                        If m_hashPreviousControl.Contains(m_iActiveControl) Then
                            ' Setzen der Vorherigen Control-ID
                            m_hashPreviousControl(m_iNextControl) = m_iActiveControl
                        Else
                            ' Hinzufügen der Previous Control-ID mit dem aktuellen Control als Key
                            m_hashPreviousControl.Add(m_iNextControl, m_iActiveControl)
                        End If
                    End If
                End If

                ' nächstes Control anzeigen
                m_ControlList(m_iNextControl).Show()

                ' The next call picks its branch from this ID, so it is updated only after the new
                ' page has been shown.
                m_iActiveControl = m_iNextControl

            End If

        Catch ex As Exception

            ' Errors here are logged under the name ShowControl.
            Call clsLogError.ErrorOccured(Me.Name, "ShowControl", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Das nächste Control anzeigen
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        Try

            ' nächstes Control anzeigen
            Call NavigateInstallation(NavigateButton.NEXTBUTTON)

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "cmdNext_Click", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Das vorherige Control anzeigen
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click

        Try

            ' vorheriges Control anzeigen
            Call NavigateInstallation(NavigateButton.PREVIOUSBUTTON)

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "cmdBack_Click", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn die Installtion beendet werden soll.
    ''' </summary>
    Private Sub cmdFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFinish.Click

        ' Finish stores what the pages chose; the form stays open if that fails.
        Try

            If Not WriteInstallation() Then Exit Sub
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' aktuelles Form schliessen
            Me.Close()

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "cmdFinish_Click", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Cancel closes the wizard without storing anything.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try

            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", , True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Stores the choices through the configuration: the start language; for a multi-user version
    ''' a multi-user edition (Professional unless Professional or Enterprise is set); the settings
    ''' folder (empty = program folder) as local folder, for a multi-user version as server folder;
    ''' for Access the database of the first local environment (the chosen file, else one named
    ''' after the environment in the settings folder), made from the model database if missing.
    ''' The language file is always read from the program folder, so the language path is not
    ''' stored; for SQL Server the environment stays without database and the repair dialog of the
    ''' login asks for server and catalog.
    ''' </summary>
    Private Function WriteInstallation() As Boolean

        Try

            Dim bMultiUser As Boolean = (m_IVersionType.VersionType = ctrlVersionType.VersionType.MULTI_USER)
            Dim sVType As String = "-"
            If bMultiUser And m_IConfig.XmlVType <> clsMain.VERSION_TYPE_PROFESSIONAL And m_IConfig.XmlVType <> clsMain.VERSION_TYPE_ENTERPRISE Then
                m_IConfig.XmlVType = clsMain.VERSION_TYPE_PROFESSIONAL
                sVType = CStr(clsMain.VERSION_TYPE_PROFESSIONAL)
            End If
            Dim sLanguage As String = m_ILanguageSelection.SelectedLanguage
            If sLanguage = "" Then sLanguage = "-" Else m_IConfig.StartUpLanguage = sLanguage
            If Not m_IConfig.WriteStartUpConfigToXml(sLanguage, "-", "-", "-", "-", "-", "-", "-", sVType) Then Return False

            Dim sConfigPath As String = m_IConfigPath.ConfigPath
            If sConfigPath = "" Then sConfigPath = Application.StartupPath
            If Not sConfigPath.EndsWith("\") Then sConfigPath &= "\"
            ' A typed folder that does not exist yet is made before anything is copied into it.
            System.IO.Directory.CreateDirectory(sConfigPath)
            Dim sEnvironmentsFile As String = m_IConfig.GetEnvironmentsFilePathLocal
            If bMultiUser Then
                m_IConfig.SetConfigPathServer(sConfigPath)
            Else
                m_IConfig.SetConfigPathLocal(sConfigPath)
                ' The environments move with the settings folder.
                If Not System.IO.File.Exists(m_IConfig.GetEnvironmentsFilePathLocal) Then System.IO.File.Copy(sEnvironmentsFile, m_IConfig.GetEnvironmentsFilePathLocal)
            End If

            If m_IDBType.DBType = clsMain.DBTypes.ACCESS And m_IConfig.EnvironmentsLocal.Count > 0 Then
                Dim Environment As ch.daltador.utils.Xml.Config.modEnvironment = m_IConfig.EnvironmentsLocal(0)
                Dim sDataSource As String = m_IDBConfigurationAccess.SystemDBPath
                If sDataSource = "" Then sDataSource = sConfigPath & Environment.EnvironmentName & ".khd"
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sDataSource))
                If Not System.IO.File.Exists(sDataSource) Then System.IO.File.Copy(m_IConfig.GetStandardModelDatabasePath, sDataSource)
                m_IConfig.EditEnvironmentLocal(Environment.EnvironmentID, Environment.EnvironmentName, CStr(clsMain.DBTypes.ACCESS), sDataSource, "", "", "", "")
                If Not m_IConfig.WriteEnvironmentLocalToXml(m_IConfig.GetEnvironmentsFilePathLocal) Then Return False
            End If
            Return True

        Catch ex As Exception

            Call clsLogError.ErrorOccured(Me.Name, "WriteInstallation", , True, m_ILogError, ex)
            Return False

        End Try

    End Function
#End Region

End Class
End Namespace
