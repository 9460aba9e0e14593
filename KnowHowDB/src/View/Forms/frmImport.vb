Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

Namespace View.Forms
    ''' <summary>
    ''' First page of the import wizard: chooses the source (a KnowHowDB XML file, files from disk
    ''' or an older KnowHowDB database). Files and older databases continue in frmImportFiles and
    ''' frmImportTreeView, whose Back button (Cancel) returns here.
    ''' </summary>
    Public Class frmImport

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        Private m_IDBSystem As IDBSystem
        Private m_IDBData As IDBData
        Private m_frmMain As frmMain
        ''' <summary>
        ''' These are the two placement targets; ImportXmlFile uses one of them, and both are passed
        ''' on unchanged to the next pages.
        ''' </summary>
        Private m_CategoryID As Guid
        Private m_DesktopID As Guid
        ''' <summary>
        ''' These are the import rights given by the caller; they decide which placement options can
        ''' be chosen here and on the next pages.
        ''' </summary>
        Private m_bCategoryRight As Boolean
        Private m_bDesktopRight As Boolean
#End Region

#Region "const"
        Const i_frm_TITLE As Short = 0
        Const i_gbx_SOURCE As Short = 1
        Const i_opt_XMLFILE As Short = 2
        Const i_opt_FILES As Short = 3
        Const i_opt_OLDDATABASE As Short = 4
        Const i_lbl_PATH As Short = 5
        Const i_lbl_DBPASSWORD As Short = 6
        Const i_opt_ADDUNDERACTIVECATEGORY As Short = 7
        Const i_opt_ADDUNDERDESKTOP As Short = 8
        Const i_cmd_NEXT As Short = 9
        Const i_cmd_ABORT As Short = 10
        Const i_msg_SELECT_FILE As Short = 11
        Const i_msg_IMPORT_SUCCEEDED As Short = 12
        Const i_msg_IMPORT_FAILD As Short = 13
        Const i_msg_DB_CONNECTION_FAILD As Short = 14
        Const i_cmd_BROWSE As Short = 15
#End Region

#Region "Constructor"
        Public Sub New(ByRef IDBSystem As IDBSystem, _
                       ByRef IDBData As IDBData, _
                       ByRef frmMain As frmMain, _
                       ByVal CategoryID As Guid, _
                       ByVal DesktopID As Guid, _
                       ByVal bAuthorizationForImportInActiveCategory As Boolean, _
                       ByVal bAuthorizationForImportInDesktop As Boolean)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_IDBSystem = IDBSystem
            m_IDBData = IDBData
            m_frmMain = frmMain
            m_CategoryID = CategoryID
            m_DesktopID = DesktopID
            m_bCategoryRight = bAuthorizationForImportInActiveCategory
            m_bDesktopRight = bAuthorizationForImportInDesktop

            ' When no application icon is loaded, the form keeps its designer icon.
            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            'Same placement rules as in frmImportFiles and frmImportTreeView
            optAddUnderActiveCategory.Enabled = m_bCategoryRight
            ' The order matters: the desktop option is checked last, so with both rights the
            ' desktop is the default. With only the category right the category is checked. With
            ' neither right this code checks no option, and ImportXmlFile then falls back to
            ' m_DesktopID.
            optAddUnderDesktop.Enabled = m_bDesktopRight
            If m_bCategoryRight And Not m_bDesktopRight Then optAddUnderActiveCategory.Checked = True
            If m_bDesktopRight Then optAddUnderDesktop.Checked = True

            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                SetLanguageText()
                ' This runs after the texts are set so that the enabled state matches the source
                ' option checked at start.
                SetControlsEnableDisable()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.gbxSource.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_SOURCE)
                Me.optXmlFile.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_XMLFILE)
                Me.optFiles.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_FILES)
                Me.optOldDatabase.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_OLDDATABASE)
                Me.lblPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PATH)
                Me.lblDBPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DBPASSWORD)
                Me.optAddUnderActiveCategory.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERACTIVECATEGORY)
                Me.optAddUnderDesktop.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERDESKTOP)
                Me.cmdNext.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_NEXT)
                Me.cmdAbort.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ABORT)
                Me.cmdBrowse.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_BROWSE)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub SetControlsEnableDisable()
            'The path is asked for the XML file and the older database; the placement only for
            'the XML file (the next pages ask for it themselves)
            txtPath.Enabled = Not optFiles.Checked
            cmdBrowse.Enabled = Not optFiles.Checked
            txtDBPassword.Enabled = optOldDatabase.Checked
            ' The placement options keep the Enabled state set in the constructor; this only
            ' switches the whole group on or off.
            gbxPlacement.Enabled = optXmlFile.Checked
        End Sub
#End Region

#Region "Import"
        Private Function ImportXmlFile() As Boolean
            Try
                ' The desktop is the default target; the active category is used only when its
                ' option is checked.
                Dim guidCategory As Guid = m_DesktopID
                If optAddUnderActiveCategory.Checked Then guidCategory = m_CategoryID
                ' The system image path is passed to Import as both of its path arguments.
                Dim sImagePath As String = m_IDBSystem.DBInformation.TS_System_ImagePath
                ' Import fills this table; the key "Cancel" marks a cancelled import, so no
                ' failure message is shown for it.
                Dim htReturnVal As New Hashtable
                Dim XmlImport As New clsXmlImportExport
                ' The wait cursor covers the whole import; the Catch also restores the cursor,
                ' because an exception skips the reset that follows.
                Me.Cursor = Cursors.WaitCursor
                Dim bResult As Boolean = XmlImport.Import(txtPath.Text, m_IDBData, guidCategory, sImagePath, sImagePath, htReturnVal, True)
                Me.Cursor = Cursors.Default
                If bResult Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_SUCCEEDED), MsgBoxStyle.Information, "KnowHowDB")
                ElseIf Not htReturnVal.ContainsKey("Cancel") Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_FAILD), MsgBoxStyle.Information, "KnowHowDB")
                End If
                ' The caller stays on this page when False comes back, whether the import failed
                ' or was cancelled.
                Return bResult
            Catch exc As Exception
                Me.Cursor = Cursors.Default
                clsLogError.ErrorOccured(Me.Name, "ImportXmlFile", "", True, m_ILogError, exc)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Shows the next page; returns its result (Cancel = Back to this page).
        ''' </summary>
        Private Function ShowNextPage(ByVal frmNext As Form) As DialogResult
            ' This page is hidden while the next page is modal, so only one wizard page shows at a
            ' time. Only Cancel (Back) shows it again.
            Me.Hide()
            Dim Result As DialogResult = frmNext.ShowDialog()
            ' The next page is disposed here, so each call needs a new instance.
            frmNext.Dispose()
            If Result = Windows.Forms.DialogResult.Cancel Then Me.Show()
            Return Result
        End Function

        Private Function ImportOldDatabase() As DialogResult
            ' DBImport is declared outside the Try so that Finally can reach it on every exit.
            Dim DBImport As DB.Import.Access.clsDBAccessImportImpl = Nothing
            Try
                Dim ConnectionProperties As New modDBAccessConnectionProperties
                ConnectionProperties.DataSource = txtPath.Text
                ConnectionProperties.JetOLEDBDatabasePassword = txtDBPassword.Text
                DBImport = DB.Import.Access.clsDBAccessImportImpl.GetInstance
                ' OrElse opens the connection only after SetDBConnection succeeded. Returning None
                ' makes cmdNext_Click keep the wizard on this page.
                If Not DBImport.SetDBConnection(ConnectionProperties) OrElse Not DBImport.OpenCloseConnection(True) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DB_CONNECTION_FAILD), MsgBoxStyle.Information, "KnowHowDB")
                    Return Windows.Forms.DialogResult.None
                End If
                ' The connection stays open while frmImportTreeView is shown, and Finally closes
                ' it once that page returns, Back included.
                Return ShowNextPage(New frmImportTreeView(DBImport, m_IDBData, m_CategoryID, m_DesktopID, m_bCategoryRight, m_bDesktopRight))
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "ImportOldDatabase", "", True, m_ILogError, exc)
                Return Windows.Forms.DialogResult.None
            Finally
                ' This runs on every exit once DBImport is assigned, including the return after a
                ' failed connection.
                If Not DBImport Is Nothing Then DBImport.OpenCloseConnection(False)
            End Try
        End Function
#End Region

#Region "Handles"
        ''' <summary>
        ''' One handler serves all three source options; CheckedChanged fires for both the option
        ''' losing its check and the one gaining it, and recomputing twice gives the same state.
        ''' </summary>
        Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optXmlFile.CheckedChanged, optFiles.CheckedChanged, optOldDatabase.CheckedChanged
            Try
                SetControlsEnableDisable()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "opt_CheckedChanged", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
            Try
                ' Browse is disabled for optFiles, so the Else branch serves only the older
                ' database.
                If optXmlFile.Checked Then
                    OpenFileDialog1.Filter = "KnowHowDB XML (*.xml)|*.xml"
                Else
                    OpenFileDialog1.Filter = "KnowHowDB (*.khd;*.mdb)|*.khd;*.mdb"
                End If
                ' Cancelling the file dialog keeps the path already entered.
                If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtPath.Text = OpenFileDialog1.FileName
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdBrowse_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
            Try
                Dim Result As DialogResult
                If optFiles.Checked Then
                    ' Files need no path here; the next page chooses them itself.
                    Result = ShowNextPage(New frmImportFiles(m_IDBData, m_IDBSystem, m_CategoryID, m_DesktopID, m_bCategoryRight, m_bDesktopRight))
                Else
                    ' An empty or wrong path fails this check, and the wizard stays on this page.
                    If Not IO.File.Exists(txtPath.Text) Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_FILE), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If
                    If optXmlFile.Checked Then
                        ' A failed or cancelled XML import stays on this page so the user can
                        ' change the input.
                        If Not ImportXmlFile() Then Exit Sub
                        Result = Windows.Forms.DialogResult.OK
                    Else
                        ' ImportOldDatabase returns None on a failed connection and Cancel on
                        ' Back; both leave Result outside the two values that close this page.
                        Result = ImportOldDatabase()
                    End If
                End If
                'Back (Cancel) and a failed start stay on this page
                If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Abort Then
                    ' OK, or Abort passed up from a next page, closes this page and returns the
                    ' value to the caller of the wizard.
                    Me.DialogResult = Result
                End If
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdNext_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
            Try
                ' Abort is used instead of Cancel because the next pages use Cancel for Back; this
                ' lets cmdNext_Click tell leaving the wizard apart from returning to this page.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdAbort_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
