Imports ch.daltador.utils.Xml
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
''' <summary>
''' Dialog that asks for a table size and hands it back by writing into the dictionary the caller
''' passed in, not through properties.
''' </summary>
Public Class frmCreateNewTable
    Inherits System.Windows.Forms.Form

#Region "members"

    ''' <summary>
    ''' Dictionary zum laden des neuen Datatables
    ''' </summary>
    Private m_dlNewTable As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Log-Instanz
    ''' </summary>
    Private m_ILogError As ILogError

    ''' <summary>
    ''' Language-Instanz
    ''' </summary>
    Private m_ILanguages As ILanguages

#End Region

#Region "const"

    'allg.
    Const i_frm_TITLE As Short = 0
    ''' <summary>
    ''' Indices into this form's language entries, looked up together with the form name; each must
    ''' match its entry or the wrong text appears.
    ''' </summary>
    Const i_lbl_COLUMCOUNT As Short = 1
    Const i_lbl_ROWCOUNT As Short = 2

    Const i_cmd_CANCEL As Short = 3
    Const i_cmd_OK As Short = 4

    Const i_gbx_TABLESIZE As Short = 5

#End Region

#Region "Constructor/destructor/dispose"

    ''' <summary>
    ''' Konstrucktor
    ''' </summary>
    Public Sub New(ByRef dlNewTable As Dictionary(Of String, Integer))
        MyBase.New()

        Try
            'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
            InitializeComponent()

            'übertragen der formatierung
            m_dlNewTable = dlNewTable

            'ILogError instanzieren
            m_ILogError = clsLogError.GetInstance()

            'ILanguages instanzieren
            m_ILanguages = clsXmlLanguages.GetInstance()

            'Icons setzen
            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon
            '-------------------------------------------------

        Catch exc As Exception
            clsLogError.ErrorOccured(Me.Name, "Sub New", "", True, m_ILogError, exc)
        End Try
    End Sub

#End Region

#Region "Handles"

    Private Sub frmCreateNewTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Setzen aller Texte in der gewählten Sprache
            SetLanguageText()
        Catch exc As Exception
            clsLogError.ErrorOccured(Me.Name, "frmCreateNewTable_Load", "", True, m_ILogError, exc)
        End Try
    End Sub

#End Region

#Region "languages"

    Private Sub SetLanguageText()
        Try
            ' Texts are looked up by Me.Name, so renaming the form breaks every lookup here.
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.lblColumCount.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_COLUMCOUNT)
            Me.lblRowCount.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_ROWCOUNT)

            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)

            Me.gbxTableSize.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_TABLESIZE)

        Catch exc As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
        End Try
    End Sub

#End Region

#Region "methods"

    ''' <summary>
    ''' Button für OK drücken
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            'Auslesen der Zeilen- und der Spaltenanzahl
            'und zurückspeichern in das Dictionary
            m_dlNewTable.Add("ColumnCount", Convert.ToInt32(numColumCount.Value))
            m_dlNewTable.Add("RowCount", Convert.ToInt32(numRowCount.Value))

            'DialogResult auf OK setzen
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Button für Abbrechen drücken
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The button's own Cancel result is applied before this handler runs, so a click or Escape
        ' ends with Abort; only closing from the title bar yields Cancel.
        Try
            'DialogResult auf Abort setzen
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Catch exc As Exception

        End Try
    End Sub

#End Region

End Class
End Namespace
