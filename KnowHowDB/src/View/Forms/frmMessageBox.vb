' A reusable confirmation dialog that shows a caller-supplied message and only the requested
' Cancel, No, No All, Yes and Yes All buttons, packed from the form's right edge. The constructor
' sets the message and lays out the buttons, and the Load handler then replaces the caption and
' button labels with text from the language provider. Each button click sets DialogResult, which
' closes a form shown with ShowDialog and hands that value back to the caller. Exceptions from
' each step are caught and passed to the shared error logger instead of being rethrown.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmMessageBox

#Region "Declarations"
  Private m_ILogError As ILogError
  Private m_ILanguages As ILanguages

  'Scope
  Private Delegate Sub UpdateLabelDelegate(ByVal sText As String)

  'Management
  Const i_frm_TITLE As Short = 0
  ''' <summary>
  ''' Together with the title index 0, these indexes pick the text entries stored under this form's
  ''' name in the language provider, so renumbering one gives a control another entry's text.
  ''' </summary>
  Const i_cmd_CANCEL As Short = 1
  Const i_cmd_NO As Short = 2
  Const i_cmd_YES As Short = 3
  Const i_cmd_NOALL As Short = 4
  Const i_cmd_YESALL As Short = 5

#End Region

#Region "Construction and destruction"

  Public Sub New(ByVal sText As String, _
                 ByVal bCancelVisible As Boolean, _
                 ByVal bNoVisible As Boolean, _
                 ByVal bNoAllVisible As Boolean, _
                 ByVal bYesVisible As Boolean, _
                 ByVal bYesAllVisible As Boolean)


    Dim iButtonWidth As Integer
    Dim iSeperater As Integer
    Dim iCount As Integer

    Try
      InitializeComponent()

      m_ILogError = clsLogError.GetInstance
      m_ILanguages = clsXmlLanguages.GetInstance

      ' Routes through the thread check so the label is always written on the thread that owns the
      ' form.
      UpdateLabelStart(sText)

      ' All buttons are assumed to share Cancel's width, and 20 pixels separate neighbours.
      iButtonWidth = cmdCancel.Width
      iSeperater = 20
      iCount = 0

      If bCancelVisible = True Then
        iCount = iCount + 1
        ' The nth visible button, counted in the order Cancel, No, No All, Yes, Yes All, gets Left
        ' = Width - n * (width + 20). With a form width of 500 and button width 75, the first
        ' visible button sits at 405 and the second at 310. Hidden buttons take no slot, so
        ' Cancel, when shown, is always rightmost.
        cmdCancel.Left = Me.Width - iCount * iButtonWidth - iCount * iSeperater
        cmdCancel.Visible = True
      Else
        cmdCancel.Visible = False
      End If

      If bNoVisible = True Then
        iCount = iCount + 1
        cmdNo.Left = Me.Width - iCount * iButtonWidth - iCount * iSeperater
        cmdNo.Visible = True
      Else
        cmdNo.Visible = False
      End If

      If bNoAllVisible = True Then
        iCount = iCount + 1
        cmdNoAll.Left = Me.Width - iCount * iButtonWidth - iCount * iSeperater
        cmdNoAll.Visible = True
      Else
        cmdNoAll.Visible = False
      End If

      If bYesVisible = True Then
        iCount = iCount + 1
        cmdYes.Left = Me.Width - iCount * iButtonWidth - iCount * iSeperater
        cmdYes.Visible = True
      Else
        cmdYes.Visible = False
      End If

      If bYesAllVisible = True Then
        iCount = iCount + 1
        cmdYesAll.Left = Me.Width - iCount * iButtonWidth - iCount * iSeperater
        cmdYesAll.Visible = True
      Else
        cmdYesAll.Visible = False
      End If

      ' The designer's icon is kept when no application icon has been set.
      If Not clsMain.ApplicationIcon Is Nothing Then
        Me.Icon = clsMain.ApplicationIcon
      End If

    Catch ex As Exception
      ' A failure here is only logged, so the form can still be shown half configured.
      clsLogError.ErrorOccured(Me.Name, "Sub New", "", True, m_ILogError, ex)
    End Try

  End Sub

#End Region

#Region "Event management"

  Private Sub frmMessageBox_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load

    Try
      ' Runs after the constructor, so these translated texts overwrite the designer's captions.
      SetLanguageText()
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "frmMessageBox", "", True, m_ILogError, ex)
    End Try

  End Sub


  Private Sub SetLanguageText()

    Try
      Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
      Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
      Me.cmdNo.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_NO)
      Me.cmdNoAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_NOALL)
      Me.cmdYes.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_YES)
      Me.cmdYesAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_YESALL)
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub UpdateLabelStart(ByVal sText As String)

    Try
      If Me.InvokeRequired = True Then
        ' Invoke blocks until the owning thread has run UpdateLabel with the same text.
        Me.Invoke(New UpdateLabelDelegate(AddressOf UpdateLabel), sText)
      Else
        UpdateLabel(sText)
      End If
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "UpdateSplash", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub UpdateLabel(ByVal sText As String)

    Try
      Me.lblMessage.Text = sText
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "UpdateLabel", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles cmdCancel.Click

    Try
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub cmdNo_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles cmdNo.Click

    Try
      Me.DialogResult = Windows.Forms.DialogResult.No
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "cmdNo_Click", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub cmdNoAll_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles cmdNoAll.Click

    Try
      ' No All has no matching DialogResult, so Ignore stands for it and callers must test for
      ' Ignore.
      Me.DialogResult = Windows.Forms.DialogResult.Ignore
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "cmdNoAll_Click", "", True, m_ILogError, ex)
    End Try

  End Sub

  Private Sub cmdYes_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdYes.Click

    Try
      Me.DialogResult = Windows.Forms.DialogResult.Yes
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "cmdYes_Click", "", True, m_ILogError, ex)
    End Try
  End Sub
  Private Sub cmdYesAll_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdYesAll.Click

    Try
      ' Yes All is reported as Retry, in the same way No All is reported as Ignore.
      Me.DialogResult = Windows.Forms.DialogResult.Retry
    Catch ex As Exception
      clsLogError.ErrorOccured(Me.Name, "cmdYesAll_Click", "", True, m_ILogError, ex)
    End Try
  End Sub
#End Region

End Class
End Namespace
