' Login dialog that gathers a user name, password and environment, prefilled from the login object
' passed in and written back to it on OK. Loading sets the captions, rebuilds the environment list
' from the local and server environment files read through the config object, restores the saved
' values and selects an environment. OK needs a non-empty environment, marks it active, saves
' startup settings, copies the entries back and closes the dialog. Advanced opens the server path
' dialog, then reloads the list and tries to keep the previous choice.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Model.DB
Imports KnowHowDB.clsMain

Namespace View.Forms
Public Class frmLogin

#Region " Private declarations "
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IConfig As IConfig
    ''' <summary>
    ''' Source of the initial field values, and the target of the entered values when OK succeeds.
    ''' </summary>
    Private m_LoginInfo As modLogin

    'Constants for language setting
    ' Form Login-Window
    Private Const i_frm_TITLE As Int16 = 0

    ' Labels
    Private Const i_lbl_USERNAME As Int16 = 1
    ''' <summary>
    ''' Each index, paired with the form's Name, selects one text from the language store. Index 7
    ''' is only used for the prompt in cmdOK_Click.
    ''' </summary>
    Private Const i_lbl_USERPASSWORD As Int16 = 2
    Private Const i_lbl_ENVIRONMENT As Int16 = 3

    ' Commandbuttons
    Private Const i_cmd_CANCEL As Int16 = 4
    Private Const i_cmd_OK As Int16 = 5
    Private Const i_cmd_ADVANCED As Int16 = 6
    'Messages
    Private Const i_msg_PLEASE_SELECT_ENVIRONMENT As Int16 = 7
#End Region

    Public Sub New(ByRef LoginInfo As modLogin, ByRef IConfig As IConfig)
        MyBase.New()
        InitializeComponent()
        m_ILogError = clsLogError.GetInstance()
        m_ILanguages = clsXmlLanguages.GetInstance()
        m_IConfig = IConfig
        m_LoginInfo = LoginInfo

        ' Without an application icon, the form keeps its designer icon.
        If Not ApplicationIcon Is Nothing Then
            Me.Icon = ApplicationIcon
        End If
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetLanguageText()
            ' The list must be filled before SelectEnvironment runs, because that method only
            ' matches against items already in the combo box.
            FillEnvironments()
            Me.txtUsername.Text = m_LoginInfo.UserName
            Me.txtUserPassword.Text = m_LoginInfo.Password
            Me.SelectEnvironment(m_LoginInfo.EnvironmentID)
            ' Focus goes to the password box, which suits the case where the user name is already
            ' filled in.
            Me.ActiveControl = Me.txtUserPassword
        Catch ex As Exception
            ' Like every method here, errors go to the error log instead of propagating, so a
            ' failed step leaves the form partly set up but still open.
            clsLogError.ErrorOccured(Name, "frmLogin_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Name, i_frm_TITLE)
            Me.lblUserName.Text = m_ILanguages.GetLanguageText(Name, i_lbl_USERNAME)
            Me.lblUserPassword.Text = m_ILanguages.GetLanguageText(Name, i_lbl_USERPASSWORD)
            Me.lblEnvironment.Text = m_ILanguages.GetLanguageText(Name, i_lbl_ENVIRONMENT)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Name, i_cmd_CANCEL)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Name, i_cmd_OK)
            Me.cmdAdvanced.Text = m_ILanguages.GetLanguageText(Name, i_cmd_ADVANCED)
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' The check uses the combo box text. When it is empty, DialogResult stays unset, so
            ' the dialog remains open for another try.
            If cboEnvironment.Text = "" Then
                MsgBox(m_ILanguages.GetLanguageText(Name, i_msg_PLEASE_SELECT_ENVIRONMENT), MsgBoxStyle.Information, "KnowHowDB")
                cboEnvironment.Focus()
            Else
                Call m_IConfig.SetEnvironmentActive(cboEnvironment.SelectedItem.EnvironmentID, cboEnvironment.SelectedItem.IsLocalEnvironment)
                ' The password is not among the saved startup values. Only the environment ID, the
                ' user name and the current ShowSystemRequirement value are passed in with the "-"
                ' arguments.
                m_IConfig.WriteStartUpConfigToXml("-", "-", "-", cboEnvironment.SelectedItem.EnvironmentID, txtUsername.Text, m_IConfig.ShowSystemRequirement, "-", "-", "-")
                m_LoginInfo.UserName = txtUsername.Text
                m_LoginInfo.Password = txtUserPassword.Text
                m_LoginInfo.EnvironmentID = cboEnvironment.SelectedItem.EnvironmentID
                ' Setting DialogResult on a modal form closes it and returns OK to the caller of
                ' ShowDialog.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click
        Try
            ' The selection is captured first because FillEnvironments clears the list and creates
            ' new item objects. It is then found again by EnvironmentID, not by reference.
            Dim oSelectedEnvironment As modCboEnvironment = cboEnvironment.SelectedItem
            Using frmPathServerFiles As frmPathServerFiles = New frmPathServerFiles(m_IConfig, VType, True)
                frmPathServerFiles.ShowDialog()
            End Using
            FillEnvironments()
            Dim bSelected As Boolean = False
            For Each oEnvironment As modCboEnvironment In cboEnvironment.Items
                If Not oSelectedEnvironment Is Nothing Then
                    If oEnvironment.EnvironmentID = oSelectedEnvironment.EnvironmentID Then
                        cboEnvironment.SelectedItem = oEnvironment
                        bSelected = True
                        Exit For
                    End If
                End If
            Next
            ' If the old environment is gone, or nothing was selected, the first item is chosen.
            ' An empty list leaves nothing selected.
            If Not bSelected Then
                If cboEnvironment.Items.Count > 0 Then
                    cboEnvironment.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "cmdAdvanced_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FillEnvironments()
        Try
            ' Clearing first keeps repeated calls, such as after Advanced, from adding duplicate
            ' entries.
            cboEnvironment.Items.Clear()
            Call m_IConfig.ReadEnvironmentsLocal(m_IConfig.GetEnvironmentsFilePathLocal)
            Call m_IConfig.ReadEnvironmentsServer(m_IConfig.GetEnvironmentsFilePathServer)
            ' Local entries are added before server entries, and a Nothing list is skipped.
            If Not m_IConfig.EnvironmentsLocal Is Nothing Then
                For Each oEnvironment As modEnvironment In m_IConfig.EnvironmentsLocal
                    cboEnvironment.Items.Add(New modCboEnvironment(oEnvironment.EnvironmentID, oEnvironment.EnvironmentName, oEnvironment.IsLocalEnvironment))
                Next
            End If
            If Not m_IConfig.EnvironmentsServer Is Nothing Then
                For Each oEnvironment As modEnvironment In m_IConfig.EnvironmentsServer
                    cboEnvironment.Items.Add(New modCboEnvironment(oEnvironment.EnvironmentID, oEnvironment.EnvironmentName, oEnvironment.IsLocalEnvironment))
                Next
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "FillEnvironments", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SelectEnvironment(ByVal sEnvironmentID As String)
        Try
            ' An empty ID falls back to the configured startup environment.
            If sEnvironmentID = "" Then
                sEnvironmentID = m_IConfig.StartUpEnvironment
            End If
            ' The loop does not exit on a match, so with duplicate IDs the last one is selected.
            ' When nothing matches, the current selection is left unchanged.
            For Each oCboEnvironment As modCboEnvironment In cboEnvironment.Items
                If oCboEnvironment.EnvironmentID = sEnvironmentID Then
                    cboEnvironment.SelectedItem = oCboEnvironment
                End If
            Next
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "SelectEnvironment", "", True, m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
