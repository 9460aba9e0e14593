Imports ch.daltador.utils
Imports ch.daltador.utils.Runtime.Information
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config

Namespace View.Forms
Public Class frmFreeEditionAdvertising
    Dim m_ILogError As ILogError
    Dim m_ILanguages As ILanguages
    Dim m_IConfig As IConfig

    'language control constants
    Private Const i_chk_DONOTSHOWNEXTTIME As Short = 1
    ''' <summary>
    ''' These numbers are entry ids looked up together with the form Name, so renaming the form
    ''' changes every lookup.
    ''' </summary>
    Private Const i_lbl_EDITIONSDESCRIPTION As Short = 2
    Private Const i_lbl_DESCRIPTIONHOMEEDITION As Short = 3
    Private Const i_lbl_DESCRIPTIONBUSINESSEDITION As Short = 4
    Private Const i_lbl_DESCRIPTIONPROFESSIONALEDITION As Short = 5
    Private Const i_lbl_DESCRIPTIONENTERPRISEEDITION As Short = 6
    Private Const i_lbllnk_ORDERKNOWHOWDB As Short = 7

    'constant for link destination for ordering KnowHowDB
    Private Const i_LINKDESTINATION As Short = 8

    Public Sub New(ByRef IConfig As IConfig)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()
        m_IConfig = IConfig

        'set application icon
        If clsMain.ApplicationIcon Is Nothing = False Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' The texts and the checkbox are filled here in the constructor, before the caller shows
        ' the form.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            SetLanguageText()

            'if the user previously set the do not show again flag
            'then it must be set here in the checkbox
            If m_IConfig.ShowFreeEdition = "1" Then
                ' The checkbox is the inverse of ShowFreeEdition. Only "1" leaves it unchecked;
                ' any other value, including an empty one, checks it.
                chkDoNotShowNextTime.Checked = False
            Else
                chkDoNotShowNextTime.Checked = True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            chkDoNotShowNextTime.Text = m_ILanguages.GetLanguageText(Name, i_chk_DONOTSHOWNEXTTIME)
            lblEditionsDescription.Text = m_ILanguages.GetLanguageText(Name, i_lbl_EDITIONSDESCRIPTION)
            ' In the edition texts "%e" becomes a CR LF line break. The checkbox and heading texts
            ' are not converted.
            lblDescriptionHomeEdition.Text = Replace(m_ILanguages.GetLanguageText(Name, i_lbl_DESCRIPTIONHOMEEDITION), "%e", Chr(13) & Chr(10))
            lblDescritpionBusinessEdition.Text = Replace(m_ILanguages.GetLanguageText(Name, i_lbl_DESCRIPTIONBUSINESSEDITION), "%e", Chr(13) & Chr(10))
            lblDescriptionProfessionalEdition.Text = Replace(m_ILanguages.GetLanguageText(Name, i_lbl_DESCRIPTIONPROFESSIONALEDITION), "%e", Chr(13) & Chr(10))
            lblDescriptionEnterpriseEdition.Text = Replace(m_ILanguages.GetLanguageText(Name, i_lbl_DESCRIPTIONENTERPRISEEDITION), "%e", Chr(13) & Chr(10))
            lbllnkOrder.Text = Replace(m_ILanguages.GetLanguageText(Name, i_lbllnk_ORDERKNOWHOWDB), "%e", Chr(13) & Chr(10))

            Me.Refresh()

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            'check if user wants to see the next time the notification again
            If chkDoNotShowNextTime.Checked = True Then
                'the user does not want to see the notification again
                m_IConfig.ShowFreeEdition = "0"
                'write into xml
                m_IConfig.WriteStartUpConfigToXml("-", "-", "-", "-", "-", "-", "0",
                        "-", "-")
            Else
                'the user wants to see the notification again
                m_IConfig.ShowFreeEdition = "1"
                'write into xml
                m_IConfig.WriteStartUpConfigToXml("-", "-", "-", "-", "-", "-", "1",
                                                "-", "-")
            End If

            ' This is reached only when the config write did not throw. A failed write is logged
            ' and DialogResult stays unset.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lbllnkOrder_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbllnkOrder.LinkClicked
        Try
            ' The target address comes from language entry 8, not from the label text, so the
            ' shown text and the page opened can differ per language.
            Call Process.Start(m_ILanguages.GetLanguageText(Name, i_LINKDESTINATION))
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lbllnkOrder_LinkClicked", "", True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
