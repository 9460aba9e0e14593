' Shows a dialog step where the user picks an existing destination folder, one export format and
' whether categories are exported, reading from and writing to the modExportOptions object passed
' to the constructor. On load, captions come from the language service, format buttons not allowed
' for the current clsMain.VType are hidden, the rest are restacked, and the controls are preset
' from the options. Finish, Back and Abort end the dialog by setting DialogResult to OK, Cancel or
' Abort. Finish and Back first copy the controls back into the options through FillOptions. Each
' handler catches its own exceptions and passes them to the shared error logger with the form name
' and the method name.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Core.Functions

Namespace View.Forms
Public Class frmExportOptions
#Region "Member"
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    ''' <summary>
    ''' Options being edited: Load reads them, and FillOptions, cmdBrowse_Click, cmdBack_Click and
    ''' cmdFinish_Click write to them.
    ''' </summary>
    Private m_ExportOptions As modExportOptions

    ''' <summary>
    ''' Index numbers passed with the form name to GetLanguageText, each selecting one caption or
    ''' message of this form.
    ''' </summary>
    Private Const i_frm_TITLE As Int16 = 0
    Private Const i_msg_PATH_NOT_FOUND As Int16 = 1
    Private Const i_gbx_DESTINATION As Int16 = 2
    Private Const i_gbx_FORMAT As Int16 = 3
    Private Const i_cmd_ABORT As Int16 = 4
    Private Const i_cmd_BACK As Int16 = 5
    Private Const i_cmd_FINISH As Int16 = 6
    Private Const i_gbx_OPTIONS As Int16 = 7
    Private Const i_chk_EXPORTCATEGORIES As Int16 = 8
#End Region

#Region "Construction"
    Public Sub New(ByRef ExportOptions As modExportOptions)
        '// Der Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        '// Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        '// Init local objects
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_ExportOptions = ExportOptions

        ' Without an application icon the form keeps the icon set in the designer.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
    End Sub
#End Region

#Region "Events"
    Private Sub frmExportOptions_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Captions and button visibility are set before the values are loaded, so the
            ' restacking in SetAuthorization works on the final set of visible buttons.
            Me.SetLanguageText()
            Me.SetAuthorization()
            Me.txtDestinationPath.Text = m_ExportOptions.DestinationPath

            ' Setting Checked on a button raises its CheckedChanged event, which runs
            ' OptionsCheckChanged and enables or disables the categories box to match the chosen
            ' format.
            If m_ExportOptions.ExportFormatDoc = True Then
                Me.optDoc.Checked = True
            End If
            If m_ExportOptions.ExportFormatHtml = True Then
                Me.optHtml.Checked = True
            End If
            If m_ExportOptions.ExportFormatPDF = True Then
                Me.optPdf.Checked = True
            End If
            If m_ExportOptions.ExportFormatRtf = True Then
                Me.optRtf.Checked = True
            End If
            If m_ExportOptions.ExportFormatTxt = True Then
                Me.optTxt.Checked = True
            End If
            If m_ExportOptions.ExportFormatKnowHowDB = True Then
                Me.optKnowHowDB.Checked = True
            End If
            ' A disabled categories box still shows and keeps this value.
            Me.chkExportCategories.Checked = m_ExportOptions.ExportCategories

        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "frmExportOptions_Load", , True, m_ILogError, exc)
        End Try
    End Sub

    Private Sub cmdFinish_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles cmdFinish.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Formats and the categories flag are saved before the path is checked, so they stay
            ' in the options even when the path is rejected below.
            Me.FillOptions()
            Dim strRelativePath As String
            strRelativePath = txtDestinationPath.Text

            ' Only an existing folder is accepted, and it is stored with a trailing backslash; for
            ' example C:\Export becomes C:\Export\, while C:\Export\ is stored unchanged.
            If IO.Directory.Exists(strRelativePath) Then
                Dim strDestinationPath As String
                strDestinationPath = strRelativePath
                If Not strDestinationPath.EndsWith("\") Then
                    strDestinationPath = strDestinationPath & "\"
                End If
                m_ExportOptions.DestinationPath = strDestinationPath
            Else
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PATH_NOT_FOUND), _
                       MsgBoxStyle.Exclamation, "KnowHowDB")
                ' DialogResult stays unset, so the dialog remains open for correction; the Finally
                ' block still restores the cursor.
                Exit Sub
            End If
            ' Setting DialogResult closes a dialog shown with ShowDialog and returns OK to the
            ' caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK


        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdFinish_Click", , True, m_ILogError, exc)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles cmdBack.Click
        Try

            Me.FillOptions()
            ' Unlike Finish, the typed path is stored as it is, with no existence check and no
            ' trailing backslash added.
            m_ExportOptions.DestinationPath = txtDestinationPath.Text
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdBack_Click", , True, m_ILogError, exc)
        End Try
    End Sub

    Private Sub cmdAbort_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles cmdAbort.Click
        Try
            ' Closes without calling FillOptions, so format and category changes made here are not
            ' written back; only a folder already chosen through Browse has been stored.
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdAbort_Click", , True, m_ILogError, exc)
        End Try
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            ' A cancelled folder dialog leaves both the text box and the options unchanged.
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim strDestinationPath As String
                strDestinationPath = FolderBrowserDialog1.SelectedPath
                If Not strDestinationPath.EndsWith("\") Then
                    strDestinationPath = strDestinationPath & "\"
                End If
                txtDestinationPath.Text = strDestinationPath
                ' Written immediately, so the chosen folder stays in the options whichever button
                ' later closes the dialog.
                m_ExportOptions.DestinationPath = txtDestinationPath.Text
            End If
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdBrowse_Click", , True, m_ILogError, exc)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all six format buttons. The sender is not needed because
    ''' OptionsCheckChanged reads the current button state directly.
    ''' </summary>
    Private Sub optDoc_CheckedChanged(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles optHtml.CheckedChanged, _
                                                                           optTxt.CheckedChanged, _
                                                                           optRtf.CheckedChanged, _
                                                                           optPdf.CheckedChanged, _
                                                                           optKnowHowDB.CheckedChanged, _
                                                                           optDoc.CheckedChanged
        Try
            OptionsCheckChanged()
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "CheckedChanged", , True, m_ILogError, exc)
        End Try
    End Sub
#End Region

#Region "Methods"
    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.gbxDestination.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_DESTINATION)
            Me.gbxFormat.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_FORMAT)

            Me.cmdAbort.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ABORT)
            Me.cmdBack.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_BACK)
            Me.cmdFinish.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_FINISH)

            Me.gbxOptions.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_OPTIONS)
            Me.chkExportCategories.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_EXPORTCATEGORIES)
            ' Repaints the form right away with the new captions.
            Me.Refresh()
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, exc)
        End Try
    End Sub

    Private Sub SetAuthorization()
        Try
            ' The two KnowHowDB view types hide the HTML, PDF, Doc and RTF buttons, VB6Editor
            ' hides only HTML and PDF, and VB6Viewer and WebsiteEditor hide nothing here.
            Select Case clsMain.VType
                Case TypeOfView.KnowHowDBEditor, TypeOfView.KnowHowDBViewer
                    Me.optHtml.Visible = False
                    Me.optPdf.Visible = False
                    Me.optDoc.Visible = False
                    Me.optRtf.Visible = False
                Case TypeOfView.VB6Editor
                    Me.optHtml.Visible = False
                    Me.optPdf.Visible = False
                Case TypeOfView.VB6Viewer
                Case TypeOfView.WebsiteEditor
            End Select

            ' Restacks the visible buttons in a fixed order under optKnowHowDB, each one
            ' optKnowHowDB.Height further down, plus 5. Example in VB6Editor with Top 20 and
            ' Height 17: optKnowHowDB moves to 25, optDoc to 25+17+5=47, optRtf to 64 and optTxt
            ' to 81, and the hidden buttons take no row.
            Dim intOffset As Integer
            intOffset = 0
            If Me.optKnowHowDB.Visible = True Then
                ' optKnowHowDB is moved first, and every later button is placed relative to its
                ' new Top.
                Me.optKnowHowDB.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
            If Me.optPdf.Visible = True Then
                Me.optPdf.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
            If Me.optDoc.Visible = True Then
                Me.optDoc.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
            If Me.optHtml.Visible = True Then
                Me.optHtml.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
            If Me.optRtf.Visible = True Then
                Me.optRtf.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
            If Me.optTxt.Visible = True Then
                Me.optTxt.Top = Me.optKnowHowDB.Top + (intOffset * Me.optKnowHowDB.Height) + 5
                intOffset = intOffset + 1
            End If
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetAuthorization", , True, m_ILogError, exc)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every format button and the categories box into the options. The destination path is
    ''' written separately by each caller.
    ''' </summary>
    Private Sub FillOptions()
        Try
            m_ExportOptions.ExportFormatPDF = Me.optPdf.Checked
            m_ExportOptions.ExportFormatRtf = Me.optRtf.Checked
            m_ExportOptions.ExportFormatDoc = Me.optDoc.Checked
            m_ExportOptions.ExportFormatTxt = Me.optTxt.Checked
            m_ExportOptions.ExportFormatKnowHowDB = Me.optKnowHowDB.Checked
            m_ExportOptions.ExportFormatHtml = Me.optHtml.Checked
            m_ExportOptions.ExportCategories = Me.chkExportCategories.Checked
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FillOptions", , True, m_ILogError, exc)
        End Try
    End Sub

    ''' <summary>
    ''' Categories can be toggled only while the optKnowHowDB format is chosen. Disabling the box
    ''' keeps its checked value, and FillOptions stores that value either way.
    ''' </summary>
    Private Sub OptionsCheckChanged()
        Try
            If Me.optKnowHowDB.Checked = True Then
                Me.chkExportCategories.Enabled = True
            Else
                Me.chkExportCategories.Enabled = False
            End If
        Catch exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "OptionsCheckChanged", , True, m_ILogError, exc)
        End Try
    End Sub
#End Region
End Class
End Namespace
