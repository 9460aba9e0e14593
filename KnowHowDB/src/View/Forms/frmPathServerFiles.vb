' Lets the user edit the server and local folder paths held by the config object passed in, and
' seeds each newly set folder with key, language and environments files copied from the
' application's startup folder. The load handler fills both text boxes from the config and hides
' the server-path controls for view types 1000 and 2000. The OK handler makes each path end in a
' backslash, stores it only if it differs from the stored value, and copies only files that are
' absent at the target. Each handler logs exceptions through the shared error logger instead of
' letting them escape.
Imports ch.daltador.utils.Log.Error
Namespace View.Forms
Public Class frmPathServerFiles

#Region "Declarations"
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_IConfig As ch.daltador.utils.Xml.Config.IConfig
    ''' <summary>
    ''' View type chosen by the caller. Types 1000 and 2000 hide the server-path controls on load,
    ''' and only types 3000 and 4000 let OK write the server path.
    ''' </summary>
    Private m_iVType As Integer
    ''' <summary>
    ''' When False, SetLanguageText is skipped on load, so the designer captions stay.
    ''' </summary>
    Private m_bLanguageAvail As Boolean
    '
    Private Const i_frm_TITLE As Short = 0
    ''' <summary>
    ''' Indices passed with the form name to GetLanguageText to look up each caption.
    ''' </summary>
    Private Const i_lbl_PATHSERVERFILES As Short = 1
    Private Const i_cmd_CANCEL As Short = 2
    Private Const i_cmd_OK As Short = 3
    Private Const i_lbl_PATHLOCALFILES As Short = 4
#End Region

    ''' <summary>
    ''' Only stores its arguments and fetches the logger and language singletons; reading the config
    ''' is left to the load handler.
    ''' </summary>
    Public Sub New(ByRef IConfig As ch.daltador.utils.Xml.Config.IConfig, ByVal iVType As Integer, ByVal bLanguageAvail As Boolean)
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_IConfig = IConfig
        m_iVType = iVType
        m_bLanguageAvail = bLanguageAvail
        '
        If clsMain.ApplicationIcon IsNot Nothing Then Me.Icon = clsMain.ApplicationIcon
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_bLanguageAvail = True Then Me.SetLanguageText()

            txtPathServerFiles.Text = m_IConfig.GetConfigPathServer
            txtPathLocalFiles.Text = m_IConfig.GetConfigPathLocal
            txtPathServerFiles.Focus()
            '
            Select Case m_iVType
                Case 1000, 2000
                    lblPathServerFiles.Visible = False
                    txtPathServerFiles.Visible = False
                    cmdBrowse.Visible = False
                Case Else
            End Select

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmLogin_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            lblPathServerFiles.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PATHSERVERFILES)
            lblPathLocalFiles.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PATHLOCALFILES)
            cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim bNew As Boolean
        Dim strPathServer As String
        Dim strPathLocal As String

        Try
            bNew = False

            If m_IConfig.GetConfigPathServer = "" Then bNew = True

            ' The server path is saved only for types 3000 and 4000, so for any other type the
            ' contents of the server box are ignored.
            If m_iVType = 3000 Or m_iVType = 4000 Then
                strPathServer = txtPathServerFiles.Text
                ' For example, "C:\Data" becomes "C:\Data\" while "C:\Data\" is kept as it is. An
                ' empty box stays empty, which clears the setting and skips the copies below.
                If strPathServer.EndsWith("\") = False And strPathServer <> "" Then
                    strPathServer = strPathServer + "\"
                End If
                ' An unchanged path stores nothing and copies nothing. The new path is stored
                ' before the copies, so the Get...Server targets below resolve against it, and a
                ' failing copy still leaves the new path saved.
                If strPathServer <> m_IConfig.GetConfigPathServer Then
                    m_IConfig.SetConfigPathServer(strPathServer)
                    If strPathServer <> "" Then
                        ' VB And evaluates both File.Exists calls. A file is copied only when it
                        ' is missing at the target and present beside the application, so existing
                        ' server files are not replaced despite the overwrite flag.
                        If System.IO.File.Exists(m_IConfig.GetKeyFilePathServer) = False And _
                                System.IO.File.Exists(m_IConfig.GetKeyFilePathLocal(System.Windows.Forms.Application.StartupPath)) = True Then
                            System.IO.File.Copy(m_IConfig.GetKeyFilePathLocal(System.Windows.Forms.Application.StartupPath), m_IConfig.GetKeyFilePathServer, True)
                        End If
                        If System.IO.File.Exists(m_IConfig.GetLanguageFilePathServer) = False And _
                                System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal(System.Windows.Forms.Application.StartupPath)) = True Then
                            System.IO.File.Copy(m_IConfig.GetLanguageFilePathLocal(System.Windows.Forms.Application.StartupPath), m_IConfig.GetLanguageFilePathServer, True)
                        End If
                        If System.IO.File.Exists(m_IConfig.GetEnvironmentsFilePathServer) = False And _
                                System.IO.File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsServer(System.Windows.Forms.Application.StartupPath)) = True Then
                            ' The source here comes from GetLocalFilePathOfEnvironmentsServer, not
                            ' from the local environments source used further down.
                            System.IO.File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsServer(System.Windows.Forms.Application.StartupPath), m_IConfig.GetEnvironmentsFilePathServer, True)
                        End If
                    End If
                End If
            End If

            ' The local path is handled for every view type, with the same normalise, compare,
            ' store and copy steps as the server path.
            strPathLocal = txtPathLocalFiles.Text
            If strPathLocal.EndsWith("\") = False And strPathLocal <> "" Then
                strPathLocal = strPathLocal + "\"
            End If
            If strPathLocal <> m_IConfig.GetConfigPathLocal Then
                m_IConfig.SetConfigPathLocal(strPathLocal)
                If strPathLocal <> "" Then
                    ' The parameterless Get...Local calls give the target in the newly stored
                    ' local folder, while the StartupPath overloads give the source beside the
                    ' application.
                    If System.IO.File.Exists(m_IConfig.GetKeyFilePathLocal) = False And _
                            System.IO.File.Exists(m_IConfig.GetKeyFilePathLocal(System.Windows.Forms.Application.StartupPath)) = True Then
                        System.IO.File.Copy(m_IConfig.GetKeyFilePathLocal(System.Windows.Forms.Application.StartupPath), m_IConfig.GetKeyFilePathLocal, True)
                    End If
                    If System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal) = False And _
                            System.IO.File.Exists(m_IConfig.GetLanguageFilePathLocal(System.Windows.Forms.Application.StartupPath)) = True Then
                        System.IO.File.Copy(m_IConfig.GetLanguageFilePathLocal(System.Windows.Forms.Application.StartupPath), m_IConfig.GetLanguageFilePathLocal, True)
                    End If
                    If System.IO.File.Exists(m_IConfig.GetEnvironmentsFilePathLocal) = False And _
                        System.IO.File.Exists(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(System.Windows.Forms.Application.StartupPath)) = True Then
                        System.IO.File.Copy(m_IConfig.GetLocalFilePathOfEnvironmentsLocal(System.Windows.Forms.Application.StartupPath), m_IConfig.GetEnvironmentsFilePathLocal, True)
                    End If
                End If
            End If


            ' Reached only if no step above threw; on an exception the handler logs it and leaves
            ' DialogResult unset.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            ' Cancel leaves the text box unchanged. The chosen folder has no trailing backslash,
            ' which OK adds.
            If Me.FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Me.txtPathServerFiles.Text = Me.FolderBrowserDialog1.SelectedPath
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdBrowse_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shares FolderBrowserDialog1 with the server browse button, so the dialog keeps the
    ''' SelectedPath last chosen for the other box.
    ''' </summary>
    Private Sub cmdBrowseLocalPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseLocalPath.Click
        Try
            If Me.FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Me.txtPathLocalFiles.Text = Me.FolderBrowserDialog1.SelectedPath
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdBrowseLocalPath_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
