' A read-only window that shows one stored history record of a know-how item. The constructor
' stores the data and system services and the record's Guid, then sets the caption labels from the
' language texts and applies the logged-in user's view preferences to the text editor. The record
' itself is loaded later, each time the window is shown or activated. Every method catches its own
' exceptions and passes them to the shared error logger instead of letting them reach the caller.
Namespace View.Forms
Public Class frmHistoryShowItem
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

    Private m_IDBData As KnowHowDB.DB.Common.IDBData
    Private m_IDBSystem As KnowHowDB.DB.Common.IDBSystem
    ''' <summary>
    ''' Kept for the life of the form because FillItem fetches the history record again on every
    ''' reload.
    ''' </summary>
    Private m_guidRecordID As Guid


    ''' <summary>
    ''' Text ids looked up under this form's name in the language texts; each one is paired with one
    ''' caption label in SetLanguageText.
    ''' </summary>
    Private Const i_lbl_TITLE_TEXT_ID As Short = 0                  'Label Title
    Private Const i_lbl_SPECIALTEXT_TEXT_ID As Short = 2            'Label SpecialText
    Private Const i_lbl_USERNAME_TEXT_ID As Short = 3               'Label Username
    Private Const i_lbl_INSERTDATE_TEXT_ID As Short = 4             'Label InsertDate
    Private Const i_lbl_MODIFIEDBY_TEXT_ID As Short = 5             'Label ModifiedBy
    Private Const i_lbl_MODIFIEDDATE_TEXT_ID As Short = 6           'Label ModifiedDate

    Public Sub New(ByRef IDBSystem As KnowHowDB.DB.Common.IDBSystem,
                    ByRef IDBData As KnowHowDB.DB.Common.IDBData,
                    ByVal guidRecordID As Guid)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' The logger and the language service come from shared singletons, while the database
        ' services are supplied by the caller.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_guidRecordID = guidRecordID

        'Set ApplicationIcon
        If clsMain.ApplicationIcon IsNot Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
        ' Runs after InitializeComponent so the labels and editor exist; the record is not loaded
        ' here but in the Shown/Activated handler.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            SetLanguageText()
            SetTextControlOptions()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            lblTitel_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TITLE_TEXT_ID)
            lblSpecialText_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SPECIALTEXT_TEXT_ID)
            lblUserName_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_USERNAME_TEXT_ID)
            lblInsertDate_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_INSERTDATE_TEXT_ID)
            lblModifiedBy_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_MODIFIEDBY_TEXT_ID)
            lblModifiedDate_Text.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_MODIFIEDDATE_TEXT_ID)
            Me.Refresh()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetTextControlOptions()
        Try
            ' The ruler bars must be attached before the scale unit is set below, because that
            ' step reaches the ruler through TextControl1.RulerBar.
            Me.TextControl1.RulerBar = Me.RulerBar1
            Me.TextControl1.VerticalRulerBar = Me.RulerBar2
            'draft
            'layout
            'normal

            If Me.m_IDBSystem.LogedInUser.TS_User_View_ViewMode = 0 Then

                Me.TextControl1.ViewMode = TXTextControl.ViewMode.Draft
            ElseIf Me.m_IDBSystem.LogedInUser.TS_User_View_ViewMode = 1 Then
                Me.TextControl1.ViewMode = TXTextControl.ViewMode.PageView
            ElseIf Me.m_IDBSystem.LogedInUser.TS_User_View_ViewMode = 2 Then
                Me.TextControl1.ViewMode = TXTextControl.ViewMode.Normal
            Else
                Me.TextControl1.ViewMode = TXTextControl.ViewMode.Draft
            End If

            'Scale Unit
            'Centimeter
            'Inch

            If Me.m_IDBSystem.LogedInUser.TS_User_View_ScaleUnit = 0 Then
                Me.TextControl1.RulerBar.ScaleUnit = TXTextControl.RulerBarScaleUnit.Centimeter
            ElseIf Me.m_IDBSystem.LogedInUser.TS_User_View_ScaleUnit = 1 Then
                Me.TextControl1.RulerBar.ScaleUnit = TXTextControl.RulerBarScaleUnit.Inch
            End If

            Me.TextControl1.ControlChars = Me.m_IDBSystem.LogedInUser.TS_User_View_ControlChars

            Me.TextControl1.Refresh()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetTextControlOptions", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FillItem()
        Try

            ' If no record comes back, the labels, caption and document keep whatever they showed
            ' before.
            Dim KnowHowItem As Model.DB.modKnowHowItem = Me.m_IDBData.GetHistoryRecord(m_guidRecordID)

            If KnowHowItem IsNot Nothing Then
                'Set Titlebar from Form
                Me.Text = KnowHowItem.ModDate & " - " & KnowHowItem.Title

                Me.lblTitle.Text = KnowHowItem.Title
                Me.lblSpecialText.Text = KnowHowItem.SpecialText
                Me.lblUsername.Text = KnowHowItem.UserName
                Me.lblInsertDate.Text = KnowHowItem.InsertDate
                Me.lblModifiedBy.Text = KnowHowItem.ModByUserName
                Me.lblModifiedDate.Text = KnowHowItem.ModDate

                Dim loadSettings As New TXTextControl.LoadSettings()
                ' Images referenced by the stored RTF are resolved against the system-wide image
                ' path.
                loadSettings.ImageSearchPath = Me.m_IDBSystem.DBInformation.TS_System_ImagePath
                Me.TextControl1.Load(KnowHowItem.Divers, TXTextControl.StringStreamType.RichTextFormat, loadSettings)
                ' The margins and page size are read back from the load settings after Load, so
                ' the page layout follows the stored document.
                Me.TextControl1.PageMargins = loadSettings.PageMargins
                Me.TextControl1.PageSize = loadSettings.PageSize
                ' Set again after every load so the history copy cannot be edited.
                Me.TextControl1.EditMode = TXTextControl.EditMode.ReadOnly
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FillItem", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' FillItem runs when the window is first shown and on every activation, so the record is
    ''' reloaded from the database and the document is rebuilt each time the window regains focus.
    ''' Mono raises no Activated without a window manager, hence Shown as well.
    ''' </summary>
    Private Sub frmHistoryShowItem_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.Shown
        Try
            FillItem()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "frmHistoryShowItem_Activated", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub frmHistoryShowItem_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try

            ' Panel1 is stacked directly under Panel2 and fills the rest of the client area, e.g.
            ' Panel2 top 0, height 120, client height 500 gives Panel1 top 120 and height 380.
            Me.Panel1.Top = Me.Panel2.Top + Panel2.Height
            Me.Panel1.Left = Me.Panel2.Left
            Me.Panel1.Width = Me.Panel2.Width
            Me.Panel1.Height = Me.ClientSize.Height - Panel1.Top

            ' All value labels share lblTitle's left edge, so each width is Panel2's width minus
            ' that offset, e.g. 600 - 150 = 450.
            Me.lblTitle.Width = Me.Panel2.Width - Me.lblTitle.Left
            Me.lblSpecialText.Width = Me.Panel2.Width - Me.lblTitle.Left
            Me.lblUsername.Width = Me.Panel2.Width - Me.lblTitle.Left
            Me.lblInsertDate.Width = Me.Panel2.Width - Me.lblTitle.Left
            Me.lblModifiedBy.Width = Me.Panel2.Width - Me.lblTitle.Left
            Me.lblModifiedDate.Width = Me.Panel2.Width - Me.lblTitle.Left

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "frmHistoryShowItem_Resize", "", True, m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
