' Shows a dialog in which the user picks one of four editions, each tied to a numeric code from
' 1000 to 4000, and chooses whether the dialog appears again. The constructor runs FormLoad, which
' fills the combo box, preselects the current edition and loads the localized texts. Two event
' handlers keep the combo box and the tab control pointing at the same edition. On OK the choice
' is written into the shared config object, saved to XML, and the dialog result is set to OK.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB.Controller.Main
Namespace View.Forms
''' <summary>
''' Namespace:              KnowHowDB.VIEW.Forms
''' Class:                  frmChooseEdition
''' </summary>
''' <remarks>This custom Form implements Language and Log capabilities</remarks>
Public Class frmChooseEdition
#Region "DECLARATIONS"
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IConfig As IConfig
    ''' <summary>
    ''' Indices passed to GetLanguageText together with the form name to look up each localized
    ''' text.
    ''' </summary>
    Private Const i_Title As Short = 0
    Private Const i_chk_DONOTSHOWNEXTTIME As Short = 1
    Private Const i_lbl_CHOOSEEDITIONDESCRIPTION As Short = 2
    Private Const i_lbl_DESCRIPTIONHOMEEDITION As Short = 3
    Private Const i_lbl_DESCRIPTIONBUSINESSEDITION As Short = 4
    Private Const i_lbl_DESCRIPTIONPROFESSIONALEDITION As Short = 5
    Private Const i_lbl_DESCRIPTIONENTERPRISEEDITION As Short = 6
#End Region

#Region "EVENTS"
    ''' <summary>
    ''' Only the reference is kept, so the changes made in cmdOK_Click land on the caller's config
    ''' object.
    ''' </summary>
    Public Sub New(ByRef IConfig As IConfig)
        MyBase.New()
        InitializeComponent()
        Me.m_ILogError = clsLogError.GetInstance
        Me.m_ILanguages = clsXmlLanguages.GetInstance
        Me.m_IConfig = IConfig
        If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon
        Me.FormLoad()
    End Sub
#End Region

#Region "FUNCTIONS AND SUBROUTINES"
    Private Sub FormLoad()
        Try
            Me.cboChooseEdition.Items.Add(New modCboEditionType("Home Edition 2008", 1000))
            Me.cboChooseEdition.Items.Add(New modCboEditionType("Business Edition 2008", 2000))
            Me.cboChooseEdition.Items.Add(New modCboEditionType("Professional Edition 2008", 3000))
            Me.cboChooseEdition.Items.Add(New modCboEditionType("Enterprise Edition 2008", 4000))
            ' Preselects the item whose code equals clsMain.VType; if none matches, nothing is
            ' selected. Each selection raises SelectedIndexChanged, which switches the tab.
            For Each Item As modCboEditionType In Me.cboChooseEdition.Items
                If Item.Value = clsMain.VType Then
                    Me.cboChooseEdition.SelectedItem = Item
                End If
            Next
            Me.SetLanguageText()
            ' The checkbox is the inverse of the flag: "1" leaves it unchecked, and any other
            ' value checks it.
            If Me.m_IConfig.ShowEditions = "1" Then
                Me.chkDoNotShowNextTime.Checked = False
            Else
                Me.chkDoNotShowNextTime.Checked = True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, Me.m_ILogError, ex)
        End Try
    End Sub
    Private Sub SetLanguageText()
        Try
            Me.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_Title)
            Me.chkDoNotShowNextTime.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_chk_DONOTSHOWNEXTTIME)
            Me.lblChooseEdition.Text = Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_CHOOSEEDITIONDESCRIPTION)
            ' Language texts mark line breaks as "%e", which are turned into CR/LF here.
            Me.lblDescriptionHomeEdition.Text = Replace(Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DESCRIPTIONHOMEEDITION), "%e", vbCrLf)
            Me.lblDescritpionBusinessEdition.Text = Replace(Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DESCRIPTIONBUSINESSEDITION), "%e", vbCrLf)
            Me.lblDescriptionProfessionalEdition.Text = Replace(Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DESCRIPTIONPROFESSIONALEDITION), "%e", vbCrLf)
            Me.lblDescriptionEnterpriseEdition.Text = Replace(Me.m_ILanguages.GetLanguageText(Me.Name, i_lbl_DESCRIPTIONENTERPRISEEDITION), "%e", vbCrLf)
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, Me.m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "subs and functions"
    Private Sub cboChooseEdition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChooseEdition.SelectedIndexChanged
        Try
            ' SelectedItem is typed Object, so .value is resolved at run time. Codes outside 1000
            ' to 4000 fall back to the Enterprise tab.
            Dim i As Object = DirectCast(sender, ComboBox).SelectedItem.value
            If i = 1000 Then
                Me.TabControl1.SelectedTab = Me.TabHomeEdition
            ElseIf i = 2000 Then
                Me.TabControl1.SelectedTab = Me.TabBusinessEdition
            ElseIf i = 3000 Then
                Me.TabControl1.SelectedTab = Me.TabProfessionalEdition
            ElseIf i = 4000 Then
                Me.TabControl1.SelectedTab = Me.TabEnterPriseEdition
            Else
                Me.TabControl1.SelectedTab = Me.TabEnterPriseEdition
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cboChooseEdition_SelectedIndexChanged", "", True, Me.m_ILogError, ex)
        End Try
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            ' Mirrors the selected tab onto the combo box by position: tab n selects combo item n.
            ' Other indices leave the combo box unchanged.
            Select Case DirectCast(sender, TabControl).SelectedIndex
                Case 0
                    Me.cboChooseEdition.SelectedIndex = 0
                Case 1
                    Me.cboChooseEdition.SelectedIndex = 1
                Case 2
                    Me.cboChooseEdition.SelectedIndex = 2
                Case 3
                    Me.cboChooseEdition.SelectedIndex = 3
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TabControl1_SelectedIndexChanged", "", True, Me.m_ILogError, ex)
        End Try
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try

            ' Writes the inverse of the checkbox, matching FormLoad. For example, unchecked writes
            ' "1", so the dialog is shown again next time.
            If Me.chkDoNotShowNextTime.Checked = True Then
                Me.m_IConfig.ShowEditions = "0"
            Else
                Me.m_IConfig.ShowEditions = "1"
            End If
            ' With no item selected, SelectedItem is Nothing and this throws. The error is logged
            ' and DialogResult stays unset, so the dialog remains open.
            Dim iListItemReturn As Object = Me.cboChooseEdition.SelectedItem.value
            ' Only codes 1000 and 2000 reset the last user name to "SysAdmin"; 3000 and 4000 keep
            ' the current one. Any other code is stored as 4000.
            If iListItemReturn = 1000 Then
                Me.m_IConfig.XmlVType = 1000
                Me.m_IConfig.LastUserName = "SysAdmin"
            ElseIf iListItemReturn = 2000 Then
                Me.m_IConfig.XmlVType = 2000
                Me.m_IConfig.LastUserName = "SysAdmin"
            ElseIf iListItemReturn = 3000 Then
                Me.m_IConfig.XmlVType = 3000
            ElseIf iListItemReturn = 4000 Then
                Me.m_IConfig.XmlVType = 4000
            Else
                Me.m_IConfig.XmlVType = 4000
            End If
            ' Only the last user name, the show flag and the edition code are passed from the
            ' config; every other argument is "-".
            Me.m_IConfig.WriteStartUpConfigToXml("-", "-", "-", "-", Me.m_IConfig.LastUserName, "-", "-", Me.m_IConfig.ShowEditions, CStr(Me.m_IConfig.XmlVType))
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, Me.m_ILogError, ex)
        End Try
    End Sub
#End Region
End Class
End Namespace
