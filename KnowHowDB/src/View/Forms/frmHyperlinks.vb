Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Inserts a hyperlink (address) or a link to a target of the same document at the caret of
    ''' the editor, or edits the link found there.
    ''' </summary>
    Public Class frmHyperlinks

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' This is the editor the form reads targets and links from and writes the result into,
        ''' from construction until OK.
        ''' </summary>
        Private m_TextControl As TXTextControl.TextControl
        ''' <summary>
        ''' FormLoad sets at most one of these two links, whichever link is at the caret; when both
        ''' are Nothing a new link is inserted. cmdOK_Click and txtAddress_TextChanged branch on
        ''' which one is set.
        ''' </summary>
        Private m_HypertextLink As TXTextControl.HypertextLink
        Private m_DocumentLink As TXTextControl.DocumentLink
#End Region

#Region "const"
        ''' <summary>
        ''' These are indices into this form's language texts, looked up together with Me.Name.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_TEXT As Short = 1
        Const i_lbl_ADDRESS As Short = 2
        Const i_lbl_TARGET As Short = 3
        Const i_cmd_OK As Short = 4
        Const i_cmd_CANCEL As Short = 5
        Const i_msg_ENTER_TEXT As Short = 6
        Const i_msg_ENTER_ADDRESS_OR_TARGET As Short = 7
#End Region

#Region "Constructor"
        Public Sub New(ByRef TextControl As TXTextControl.TextControl)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_TextControl = TextControl

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            ' FormLoad runs in the constructor, so m_TextControl must be assigned before it.
            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                SetLanguageText()

                cboTarget.Items.Clear()
                ' The empty first entry lets the user pick no document target, which leaves the
                ' address as the only kind of link allowed.
                cboTarget.Items.Add("")
                For Each Target As TXTextControl.DocumentTarget In m_TextControl.DocumentTargets
                    cboTarget.Items.Add(Target.TargetName)
                Next

                'An existing link at the caret is edited, else a new one is made of the selection
                m_HypertextLink = m_TextControl.HypertextLinks.GetItem
                ' DocumentLinks is only asked when no hypertext link is at the caret, so a
                ' hypertext link takes precedence.
                If m_HypertextLink Is Nothing Then m_DocumentLink = m_TextControl.DocumentLinks.GetItem
                If Not m_HypertextLink Is Nothing Then
                    txtText.Text = m_HypertextLink.Text
                    txtAddress.Text = m_HypertextLink.Target
                    ' An existing hypertext link keeps its kind: the target list is disabled so
                    ' only its text and address can change. m_HypertextLink is already set when
                    ' txtAddress is filled, so txtAddress_TextChanged leaves the list as it is.
                    cboTarget.Enabled = False
                ElseIf Not m_DocumentLink Is Nothing Then
                    txtText.Text = m_DocumentLink.Text
                    If Not m_DocumentLink.DocumentTarget Is Nothing Then cboTarget.Text = m_DocumentLink.DocumentTarget.TargetName
                    ' An existing document link likewise keeps its kind, with the address box
                    ' disabled and left empty.
                    txtAddress.Enabled = False
                Else
                    ' With no link at the caret, the selected text is offered as the link text; an
                    ' empty selection leaves the box empty, which OK then refuses.
                    txtText.Text = m_TextControl.Selection.Text
                End If
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblText.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TEXT)
                Me.lblAddress.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_ADDRESS)
                Me.lblTarget.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TARGET)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' The text is compared untrimmed, so a text of only spaces passes this check.
                If txtText.Text = "" Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_TEXT), MsgBoxStyle.Information, "KnowHowDB")
                    txtText.Focus()
                    Exit Sub
                End If
                ' Either an address or a target is required; for example, an address of "  " with
                ' no target is refused here.
                If Trim(txtAddress.Text) = "" And cboTarget.Text = "" Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_ADDRESS_OR_TARGET), MsgBoxStyle.Information, "KnowHowDB")
                    txtAddress.Focus()
                    Exit Sub
                End If

                Dim Target As TXTextControl.DocumentTarget = Nothing
                For Each DocTarget As TXTextControl.DocumentTarget In m_TextControl.DocumentTargets
                    ' The target is matched by name. With no match, including the empty entry,
                    ' Target stays Nothing; with duplicate names the last match wins, because the
                    ' loop does not exit early.
                    If DocTarget.TargetName = cboTarget.Text Then Target = DocTarget
                Next

                If Not m_HypertextLink Is Nothing Then
                    If m_HypertextLink.Text <> txtText.Text Then m_HypertextLink.Text = txtText.Text
                    ' For an existing hypertext link the target list is never filled, so the check
                    ' above guarantees a non-empty address here.
                    m_HypertextLink.Target = Trim(txtAddress.Text)
                ElseIf Not m_DocumentLink Is Nothing Then
                    If m_DocumentLink.Text <> txtText.Text Then m_DocumentLink.Text = txtText.Text
                    ' For an existing document link the address box stays empty, so the check
                    ' above means a target name was chosen.
                    m_DocumentLink.DocumentTarget = Target
                Else
                    'The new link replaces the selected text
                    m_TextControl.Selection.Text = ""
                    ' A non-empty address takes precedence over a chosen target, even if a target
                    ' was picked before the address was typed.
                    If Trim(txtAddress.Text) <> "" Then
                        m_TextControl.HypertextLinks.Add(New TXTextControl.HypertextLink(txtText.Text, Trim(txtAddress.Text)))
                    Else
                        m_TextControl.DocumentLinks.Add(New TXTextControl.DocumentLink(txtText.Text, Target))
                    End If
                End If
                ' Every failed check exits before this point, so the form stays open until the
                ' input is valid.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Closes the form without touching the document.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub txtAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress.TextChanged
            Try
                ' This applies only to a new link: typing an address disables the target list, and
                ' emptying it (spaces count as empty) enables the list again.
                If m_HypertextLink Is Nothing And m_DocumentLink Is Nothing Then cboTarget.Enabled = (Trim(txtAddress.Text) = "")
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "txtAddress_TextChanged", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
