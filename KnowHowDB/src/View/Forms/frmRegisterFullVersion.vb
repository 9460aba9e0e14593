' Dialog that lets the user keep trying the program, open an order page in the browser, or unlock
' it by copying a chosen key file into the local configuration location and, for some version
' types, the server one. The constructor stores the config, the version type and whether to open
' on the order tab. Load then fills every caption from the language store using the index
' constants, and picks the tab and the order buttons by start-up language. Browse fills the path
' text box, which Activate reads; a successful copy shows a message and ends the whole
' application. Every handler catches its own exceptions and hands them to the shared error logger.
Imports System.IO

Namespace View.Forms
Public Class frmRegisterFullVersion

#Region "Class Level Variablen"

    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_IConfig As ch.daltador.utils.Xml.Config.IConfig
    ''' <summary>
    ''' Version type given by the caller; Activate uses it to decide whether the server copy is
    ''' tried and which failure message is shown.
    ''' </summary>
    Private m_iVType As Integer
    ''' <summary>
    ''' When True, Load opens the dialog on the order tab instead of the designer's default tab.
    ''' </summary>
    Private m_bShowOrderTab As Boolean

    ''' <summary>
    ''' Indexes passed with the form name to GetLanguageText; each picks one caption or message for
    ''' this form, so changing a value here changes which text appears.
    ''' </summary>
    Private Const i_frm_TITLE As Short = 0
    Private Const i_tab_TEST As Short = 1
    Private Const i_tab_ORDER As Short = 2
    Private Const i_tab_UNLOCK As Short = 3
    Private Const i_lbl_TABTESTTITLE As Short = 4
    Private Const i_lbl_TABTESTTEXT As Short = 5
    Private Const i_cmd_TRY As Short = 6
    Private Const i_lbl_TABORDERTITLE As Short = 7
    Private Const i_lbl_TABORDERP1 As Short = 8
    Private Const i_lbl_TABORDERP2 As Short = 9
    Private Const i_lbl_TABORDERP3 As Short = 10
    Private Const i_lbl_TABORDERP4 As Short = 11
    Private Const i_cmd_ORDERFULLVERSION As Short = 12
    Private Const i_cmd_ORDERUPDATE As Short = 13
    Private Const i_lbl_TABUNLOCKTITLE As Short = 14
    Private Const i_lbl_TABUNLOCKPATH As Short = 15
    Private Const i_cmd_TABUNLOCKACTIVATE As Short = 16
    Private Const i_msg_REGFILE_COPIED As Short = 17
    Private Const i_msg_REGFILE_COPIED_FAILD As Short = 18
    Private Const i_msg_REGFILE_COPIED_FAILD_APPFOLDER As Short = 19
    Private Const i_msg_REGFILE_NOT_FOUND As Short = 20
    Private Const i_lbl_TABTESTTEXT_FREE As Short = 21

#End Region

#Region "Constructor, Load"

    ''' <summary>
    ''' Takes the config that supplies the start-up language and key file paths; the logger and
    ''' language store are shared instances fetched here rather than passed in.
    ''' </summary>
    Public Sub New(ByVal IConfig As ch.daltador.utils.Xml.Config.IConfig, ByVal VType As Integer, ByVal bShowOrderTab As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_IConfig = IConfig
        m_iVType = VType
        m_bShowOrderTab = bShowOrderTab

        ' The designer icon is kept unless the main class holds an application icon.
        If KnowHowDB.clsMain.ApplicationIcon IsNot Nothing Then
            ' Set Icon of Assembly
            Me.Icon = KnowHowDB.clsMain.ApplicationIcon
        End If
    End Sub

    Private Sub frmRegisterFullVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Exceptions inside SetLanguageText are logged there, so Load still goes on to the tab
            ' and button setup.
            Call SetLanguageText()

            If m_bShowOrderTab = True Then
                Me.TabControl1.SelectedTab = TabOrder
            End If

            ' LCase makes the check case-insensitive: "DE" and "de" both show the update button;
            ' every other language, including an empty one, hides it and keeps only the
            ' full-version button.
            Select Case LCase(m_IConfig.StartUpLanguage)
                Case "de"
                    Me.cmdOrderFullVersion.Visible = True
                    Me.cmdOrderUpdate.Visible = True
                Case Else
                    Me.cmdOrderFullVersion.Visible = True
                    'No UPDATE option
                    Me.cmdOrderUpdate.Visible = False
            End Select

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "frmRegisterFullVersion_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Function"

    Private Sub SetLanguageText()
        'Description: Set the text for all labels and tab items (frmRegisterFullVersion)
        'Created: [2004.07.29]

        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)

            Me.TabTest.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_TEST)
            Me.TabOrder.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_ORDER)
            Me.TabUnlock.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_UNLOCK)

            Me.lblTabTestTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABTESTTITLE)
            ' This reads the version type from the main class, not the m_iVType passed to the
            ' constructor; a value of 0 selects the test text at index 21 instead of index 5.
            If KnowHowDB.clsMain.VType = 0 Then
                Me.lblTabTestText.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABTESTTEXT_FREE)
            Else
                Me.lblTabTestText.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABTESTTEXT)
            End If
            Me.cmdTry.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_TRY)

            Me.lblTabOrderTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABORDERTITLE)
            Me.lblTabOrderP1.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABORDERP1)
            Me.lblTabOrderP2.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABORDERP2)
            Me.lblTabOrderP3.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABORDERP3)
            Me.lblTabOrderP4.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABORDERP4)
            Me.cmdOrderFullVersion.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ORDERFULLVERSION)
            Me.cmdOrderUpdate.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ORDERUPDATE)

            Me.lblTabUnlockTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABUNLOCKTITLE)
            Me.lblTabUnlockPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TABUNLOCKPATH)
            Me.cmdTabUnlockActivate.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_TABUNLOCKACTIVATE)

            Me.Refresh()
        Catch ex As Exception
            Call ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

    Private Sub cmdTry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTry.Click
        Try
            ' Choosing to keep testing only closes the dialog; nothing is copied or changed.
            Me.Close()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdTry_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOrderFullVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOrderFullVersion.Click
        Try
            ' German start-up language opens the German order page and any other language opens
            ' the general one; Process.Start hands the address to the shell, which opens the
            ' default browser.
            Select Case LCase(m_IConfig.StartUpLanguage)
                Case "de"
                    System.Diagnostics.Process.Start("http://www.orders.example/D/bestellung/bestellung__knowhowdb.asp")

                Case Else
                    System.Diagnostics.Process.Start("http://www.product-home.example/order.asp")
            End Select
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOrderFullVersion_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOrderUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOrderUpdate.Click
        Try
            ' Opened whatever the language, but Load makes this button visible only for German.
            System.Diagnostics.Process.Start("http://www.orders.example/d/bestellung/bestellung__knowhowdb_update.asp")


        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOrderUpdate_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdTabUnlockBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTabUnlockBrowse.Click
        Try
            ' Cancelling leaves the path box unchanged, so a path typed or chosen earlier is kept.
            Dim dr As System.Windows.Forms.DialogResult = Me.OpenFileDialog1.ShowDialog
            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    Me.txtPathKey.Text = Me.OpenFileDialog1.FileName
                Case Else
                    'Nothing
            End Select

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdTabUnlockBrowse_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdTabUnlockActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTabUnlockActivate.Click
        Try
            Dim bWasCopied1 As Boolean = False
            Dim bWasCopied2 As Boolean = False

            'check if file exists
            If File.Exists(Me.txtPathKey.Text) = False Then
                ' A missing or empty path stops here with a message and moves focus to Browse, so
                ' no copy is tried.
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_REGFILE_NOT_FOUND), MsgBoxStyle.Information, "KnowHowDB")
                Me.cmdTabUnlockBrowse.Focus()

                Exit Sub
            End If
            'copy the key.krf in the local start up folder
            If m_IConfig.GetConfigPathLocal <> "" Then
                ' The key is copied only when no key file is at the destination yet, so an
                ' existing key is left alone and this target then counts as not copied.
                If File.Exists(m_IConfig.GetKeyFilePathLocal) = False Then
                    File.Copy(Me.txtPathKey.Text, m_IConfig.GetKeyFilePathLocal, True)

                    ' Success is judged by the file being present after the copy, not merely by
                    ' the call returning.
                    If File.Exists(m_IConfig.GetKeyFilePathLocal) = True Then
                        bWasCopied1 = True
                    End If
                End If
            End If
            'copy the key.krf in the server application folder
            'only for Basic
            If m_iVType >= 3000 Then
                ' An empty server config path skips the server copy entirely.
                If m_IConfig.GetConfigPathServer <> "" Then
                    If File.Exists(m_IConfig.GetKeyFilePathServer) = False Then
                        File.Copy(Me.txtPathKey.Text, m_IConfig.GetKeyFilePathServer, True)

                        If File.Exists(m_IConfig.GetKeyFilePathServer) = True Then
                            bWasCopied2 = True
                        End If
                    End If
                End If
            End If

            ' Either copy is enough. Example: with a key already present locally, type 3000 and a
            ' server copy that succeeds give success; if both destinations already hold a key,
            ' neither flag is set and a failure message appears. End stops the whole application
            ' right after the message.
            If bWasCopied2 = True Or bWasCopied1 = True Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_REGFILE_COPIED), MsgBoxStyle.Information, "KnowHowDB")
                End
            Else
                ' Types from 3000 up get the general failure text; lower types, where only the
                ' local copy is tried, get the text at index 19.
                If m_iVType >= 3000 Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_REGFILE_COPIED_FAILD), MsgBoxStyle.Information, "KnowHowDB")
                Else
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_REGFILE_COPIED_FAILD_APPFOLDER), MsgBoxStyle.Information, "KnowHowDB")
                End If
            End If

        Catch ex As Exception
            ' Copy errors such as denied access land here and are logged, so the failure texts
            ' from the branch above are not shown in that case.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdTabUnlockActivate_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
