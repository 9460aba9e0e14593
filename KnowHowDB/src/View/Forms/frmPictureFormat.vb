' Asks the user for a picture file format and hands the choice back through the caller's
' hashtable. The load handler sets the captions and preselects the first format. OK writes the
' combo box text under the key "FileExtension" and closes with OK, so the caller reads that entry
' after the dialog returns.
Imports ch.daltador.utils.Log.Error
Namespace View.Forms
Public Class frmPictureFormat
#Region "Declarations"
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    ''' <summary>
    ''' The caller owns this table; this form only writes its "FileExtension" entry.
    ''' </summary>
    Private m_hashFileExtension As Hashtable
    '
    Private Const i_frm_TITLE As Short = 0
    Private Const i_lbl_PICTUREFORMAT As Short = 1
#End Region
    Public Sub New(ByRef hashFileExtension As Hashtable)
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_hashFileExtension = hashFileExtension
        If clsMain.ApplicationIcon IsNot Nothing Then Me.Icon = clsMain.ApplicationIcon
    End Sub

    Private Sub frmPictureFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.SetLanguageText()
            ' Preselecting index 0 gives OK a format to write. If the combo box has no items, this
            ' throws and the error is logged.
            Me.cboPictureFileFormat.SelectedIndex = 0
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            lblPictureFormat.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PICTUREFORMAT)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' The value stored is Text rather than SelectedItem, so it is whatever string the
            ' combo box shows.
            Me.m_hashFileExtension.Item("FileExtension") = Me.cboPictureFileFormat.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
